' Holds ServerGroup items and loads them from a DataSet. Add and AddNew raise ItemAdded so a
' handler can cancel. Populate copies each row of the first table into a new group and resets its
' sync flag. Fill limits the filter to the parent server. The two lookups search by ID or by name
' and return the first match, or Nothing if there is none.
Imports JalneVan.Business

<Serializable()>
Public Class ServerGroupCollection
    Inherits BaseCollection

#Region "Object Properties"
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.ServerGroupFilter
    Public Shadows Property Filter() As Filter.ServerGroupFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.ServerGroupFilter)
            m_Filter = value
        End Set
    End Property
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Anything other than a ServerGroup throws an FBException before ItemAdded is raised.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is ServerGroup Then
            RaiseEvent ItemAdded(CType(NewItem, ServerGroup), Cancel)
            If Cancel = False Then
                If Rewire = True Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As ServerGroup
        Dim Cancel As Boolean = False
        Dim oObject = New ServerGroup()
        RaiseEvent ItemAdded(CType(oObject, Base), Cancel)
        If Cancel = False Then
            WireChild(oObject)
            List.Add(oObject)
            Return oObject
        Else
            Return Nothing
        End If
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As ServerGroup
        Get
            If index > List.Count - 1 Then
                Return Nothing
            End If
            Return CType(List(index), ServerGroup)
        End Get
    End Property
#End Region

#Region "Object Methods"
    Public Overrides Function Populate(ds As DataSet) As Long
        ' -1 means there was no DataSet, while an empty first table gives 0.
        If ds Is Nothing Then Return -1
        Dim lRowCount As Long = 0
        For Each R As DataRow In ds.Tables(0).Rows
            lRowCount = lRowCount + 1 'This allows us to keep track of the number of records processed. Which is used as the "Record Number" in the business object.
            Me.Add(New ServerGroup)
            With Me(Me.Count - 1)
                If FBFunctions.IsValidColumn(R, "ServerGroupID") Then .ServerGroupID = CLng(R("ServerGroupID"))
                ' The group name is read from the column ServerGroupName, not from a column called
                ' Name.
                If FBFunctions.IsValidColumn(R, "ServerGroupName") Then .Name = CStr(R("ServerGroupName"))
                If FBFunctions.IsValidColumn(R, "Status") Then .Status = CType(R("Status"), FBEnumerations.ServerGroupStatus)
                If FBFunctions.IsValidColumn(R, "RunAt") Then .RunAt = CType(R("RunAt"), FBEnumerations.ServerGroupRunAt)
                ' Resetting the flag after the setters keeps loaded groups from looking edited.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None
            End With
        Next
        MyBase.Populate(ds)
        Return lRowCount
    End Function
    Public Function FindServerGroup(ByVal ServerGroupID As Long) As ServerGroup
        For Each o As ServerGroup In Me
            If o.ServerGroupID = ServerGroupID Then
                Return o
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Names are matched with the = operator, so the project's Option Compare setting decides case
    ''' handling. The first match wins.
    ''' </summary>
    Public Function FindServerGroup(ByVal Name As String) As ServerGroup
        For Each o As ServerGroup In Me
            If o.Name = Name Then
                Return o
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Sub Sort()
        ' Orders by ServerGroupID, not by name.
        MyBase.Sort("ServerGroupID")
    End Sub
    Public Overrides Function Fill() As Long
        Dim oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only a Server parent sets ServerID, read from its m_ObjectID. With any other parent the
        ' filter keeps whatever ServerID it already had.
        If TypeOf oParent Is Server Then
            Dim oServer = CType(oParent, Server)
            m_Filter.ServerID = oServer.m_ObjectID
        End If
        Dim lCount As Long = MyBase.Fill()
        ' ClearOnFill swaps in a fresh filter after loading, which drops the ServerID set above.
        If Me.Filter.ClearOnFill = True Then Me.Filter = New Filter.ServerGroupFilter
        Return lCount
    End Function
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ServerGroupCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ServerGroup
    End Sub
#End Region

End Class
