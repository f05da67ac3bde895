<Serializable()> Public Class ExtendedPropertyCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)


    Public Overrides Sub Add(ByVal NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim Cancel As Boolean = False
        If TypeOf NewItem Is ExtendedProperty Then
            RaiseEvent ItemAdded(CType(NewItem, ExtendedProperty), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As ExtendedProperty
        Dim Cancel As Boolean = False
        Dim NewItem As New ExtendedProperty()
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not Cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If
    End Function

    Public Shadows Default ReadOnly Property Item(ByVal index As Integer) As ExtendedProperty
        Get
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), ExtendedProperty)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        Dim rowCount As Long
        Dim dt As DataTable
        Dim dr As DataRow

        If ds Is Nothing Then Return -1

        rowCount = 0
        For Each dt In ds.Tables
            If dt.TableName.StartsWith("EXTPROPS") Then
                For Each dr In dt.Rows
                    rowCount += 1
                    Me.Add(New ExtendedProperty)
                    With Me.Item(Me.Count - 1)
                        If FBFunctions.IsValidColumn(dr, "ExtendedPropertyID") Then
                            .ExtendedPropertyID = CType(dr("ExtendedPropertyID"), Long)
                        End If

                        If FBFunctions.IsValidColumn(dr, "OwnerType") Then .OwnerType = CType(dr("OwnerType"), Long)
                        If FBFunctions.IsValidColumn(dr, "OwnerID") Then .OwnerID = CType(dr("OwnerID"), Long)
                        If FBFunctions.IsValidColumn(dr, "PropertyKey") Then .PropertyKey = CType(dr("PropertyKey"), String)
                        If FBFunctions.IsValidColumn(dr, "PropertyValue") Then .PropertyValue = CType(dr("PropertyValue"), String)
                        If FBFunctions.IsValidColumn(dr, "ReferenceObjectType") Then .ReferenceObjectType = CType(dr("ReferenceObjectType"), Long)
                        If FBFunctions.IsValidColumn(dr, "ReferenceObjectID") Then .ReferenceObjectID = CType(dr("ReferenceObjectID"), Long)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup1") Then .KeyGroup1 = CType(dr("KeyGroup1"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup2") Then .KeyGroup2 = CType(dr("KeyGroup2"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup3") Then .KeyGroup3 = CType(dr("KeyGroup3"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup4") Then .KeyGroup4 = CType(dr("KeyGroup4"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup5") Then .KeyGroup5 = CType(dr("KeyGroup5"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup6") Then .KeyGroup6 = CType(dr("KeyGroup6"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup7") Then .KeyGroup7 = CType(dr("KeyGroup7"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup8") Then .KeyGroup8 = CType(dr("KeyGroup8"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup9") Then .KeyGroup9 = CType(dr("KeyGroup9"), String)
                        If FBFunctions.IsValidColumn(dr, "KeyGroup10") Then .KeyGroup10 = CType(dr("KeyGroup10"), String)
                        If FBFunctions.IsValidColumn(dr, "RemoteID") Then .RemoteID = CType(dr("RemoteID"), Long)
                        .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
                    End With 'Me.Item(Me.Count - 1)
                Next
            End If
        Next

        MyBase.Populate(ds)
        Return rowCount
    End Function

    Public Overloads Sub Sort()
        Dim o As New CollectionSorter
        o.Sort("PropertyKey", Me.InnerList)
    End Sub
    Public Overrides Function Sync() As Boolean
        Return FB_Sync(Me, Me.m_Parent, FBEnumerations.SyncType.ExtendedProperty)
    End Function


    Public Function FindExtendedProperty(ByVal PropertyKey As String, ByVal PropertyValue As String, ByVal ReferenceObjectType As Long,
                                         ByVal ReferenceObjectID As Long, ByVal KeyGroup1 As String, ByVal KeyGroup2 As String, ByVal KeyGroup3 As String,
                                         ByVal KeyGroup4 As String, ByVal KeyGroup5 As String) As ExtendedProperty
        Dim e As ExtendedProperty
        For Each e In Me
            If ((e.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Or e.PropertyKey.ToUpper.Trim = String.Empty And PropertyKey.ToUpper.Trim = "~" Or PropertyKey.ToUpper.Trim = String.Empty) _
                        And (e.PropertyValue.ToUpper.Trim = PropertyValue.ToUpper.Trim Or e.PropertyValue.ToUpper.Trim = String.Empty And PropertyValue.ToUpper.Trim = "~" Or PropertyValue.ToUpper.Trim = String.Empty) _
                        And (e.ReferenceObjectType = ReferenceObjectType Or ReferenceObjectType = 0) _
                        And (e.ReferenceObjectID = ReferenceObjectID Or ReferenceObjectID = 0) _
                        And (e.KeyGroup1.ToUpper.Trim <> String.Empty And e.KeyGroup1.ToUpper.Trim = KeyGroup1.ToUpper.Trim Or e.KeyGroup1.ToUpper.Trim = String.Empty And KeyGroup1.ToUpper.Trim = "~" Or KeyGroup1.ToUpper.Trim = String.Empty) _
                        And (e.KeyGroup2.ToUpper.Trim <> String.Empty And e.KeyGroup2.ToUpper.Trim = KeyGroup2.ToUpper.Trim Or e.KeyGroup2.ToUpper.Trim = String.Empty And KeyGroup2.ToUpper.Trim = "~" Or KeyGroup2.ToUpper.Trim = String.Empty) _
                        And (e.KeyGroup3.ToUpper.Trim <> String.Empty And e.KeyGroup3.ToUpper.Trim = KeyGroup3.ToUpper.Trim Or e.KeyGroup3.ToUpper.Trim = String.Empty And KeyGroup3.ToUpper.Trim = "~" Or KeyGroup3.ToUpper.Trim = String.Empty) _
                        And (e.KeyGroup4.ToUpper.Trim <> String.Empty And e.KeyGroup4.ToUpper.Trim = KeyGroup4.ToUpper.Trim Or e.KeyGroup4.ToUpper.Trim = String.Empty And KeyGroup4.ToUpper.Trim = "~" Or KeyGroup4.ToUpper.Trim = String.Empty) _
                        And (e.KeyGroup5.ToUpper.Trim <> String.Empty And e.KeyGroup5.ToUpper.Trim = KeyGroup5.ToUpper.Trim Or e.KeyGroup5.ToUpper.Trim = String.Empty And KeyGroup5.ToUpper.Trim = "~" Or KeyGroup5.ToUpper.Trim = String.Empty)) Then
                Return e
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The first property with this key and value (any reference object and key groups).
    ''' </summary>
    Public Function FindExtendedProperty(ByVal PropertyKey As String, ByVal PropertyValue As String) As ExtendedProperty
        Return FindExtendedProperty(PropertyKey, PropertyValue, 0, 0, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
    End Function

    Public Function FindExtendedProperty(ByVal PropertyKey As String) As ExtendedProperty
        Dim e As ExtendedProperty
        For Each e In Me
            If e.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Then Return e
        Next
        Return Nothing
    End Function

    Public Function GetPropertyValue(ByVal PropertyKey As String) As String
        Dim e As ExtendedProperty
        For Each e In Me
            If e.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Then Return e.PropertyValue
        Next
        Return String.Empty
    End Function

    Public Function SetPropertyValue(ByVal PropertyKey As String, ByVal PropertyValue As String) As String
        'loook for the exteded property name and if it exists, set the propertyvalue. else create one add add to collection
        Dim e As ExtendedProperty
        For Each e In Me
            If e.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Then
                e.PropertyValue = PropertyValue
                Return PropertyValue
            End If
        Next

        'not found, so create one
        Dim xp As New ExtendedProperty(PropertyKey, PropertyValue)
        Me.Add(xp)

        Return PropertyValue

    End Function

    Public Overrides Function Fill() As Long
        'setup what we need to run the fill
        'the filter will need to be set up before running fill
        Dim obj As Object
        Dim ReturnedRows As Long

        obj = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf obj Is Base Then
            Dim b As Base
            b = CType(obj, Base)

            Me.m_Filter.ObjectType = b.m_ObjectType
            Me.m_Filter.ObjectID = b.m_ObjectID
            Me.FB_Sync = New BaseCollection.FB_SyncInternal(AddressOf b.FB_SyncToParent)
            Me.FB_Search = New BaseCollection.FB_SearchInternal(AddressOf b.FB_SearchFromParent)
        ElseIf TypeOf obj Is Business.BaseBusiness Then
            Dim bus As Business.BaseBusiness
            bus = CType(obj, Business.BaseBusiness)

            Me.m_Filter.ObjectType = FBEnumerations.ObjectType.Business
            Me.m_Filter.ObjectID = 0
            Me.FB_Sync = New BaseCollection.FB_SyncInternal(AddressOf bus.SyncCollection)
            Me.FB_Search = New BaseCollection.FB_SearchInternal(AddressOf bus.GetCollection)

        Else
            'problem. We don't have the objects we need to fill
        End If

        'now run the fill
        ReturnedRows = MyBase.Fill()

        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.ExtendedPropertyFilter
        Return ReturnedRows
    End Function
    Public Sub New()
        m_Filter = New Filter.ExtendedPropertyFilter
        Me.m_ObjectType = FBEnumerations.ObjectType.ExtendedPropertyCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.ExtendedProperty
        Me.m_IsData = True
        Me.m_IsTransactional = False
    End Sub

    Public Sub UpdateOwners()
        'updates all of the owner info
        Dim b As Base = CType(Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business), Base)
        If TypeOf b Is Base Then
            For Each e As ExtendedProperty In Me
                e.OwnerID = b.ID
                e.OwnerType = b.ObjectType
            Next
        End If
    End Sub

    Private m_Filter As Filter.ExtendedPropertyFilter
    Public Property Filter() As Filter.ExtendedPropertyFilter
        Get
            Return Me.m_Filter
        End Get
        Set(ByVal Value As Filter.ExtendedPropertyFilter)
            Me.m_Filter = Value
        End Set
    End Property

End Class

<Serializable()> Public Class ExtendedProperty
    Inherits Base


    Private m_OwnerType As Long
    Private m_OwnerID As Long 'this is the ID of the object. (group, user, settingsets, etc)
    Private m_PropertyKey As String = String.Empty
    Private m_PropertyValue As String = String.Empty
    Private m_ReferenceObjectType As Long = FBEnumerations.ObjectType.Unknown
    Private m_ReferenceObjectID As Long = 0
    Private m_KeyGroup1 As String = String.Empty
    Private m_KeyGroup2 As String = String.Empty
    Private m_KeyGroup3 As String = String.Empty
    Private m_KeyGroup4 As String = String.Empty
    Private m_KeyGroup5 As String = String.Empty
    Private m_KeyGroup6 As String = String.Empty
    Private m_KeyGroup7 As String = String.Empty
    Private m_KeyGroup8 As String = String.Empty
    Private m_KeyGroup9 As String = String.Empty
    Private m_KeyGroup10 As String = String.Empty
    Private m_RemoteID As Long = 0

    'Properties specific to this class
    Public Property ExtendedPropertyID() As Long
        Get
            Return Me.m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ObjectID = Value
        End Set
    End Property

    Public Property OwnerType() As Long
        Get
            Return Me.m_OwnerType
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_OwnerType = Value
        End Set
    End Property

    Public Property OwnerID() As Long
        Get
            Return Me.m_OwnerID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_OwnerID = Value
        End Set
    End Property

    Public Property PropertyKey() As String
        Get
            Return Me.m_PropertyKey
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_PropertyKey = Value
        End Set
    End Property

    Public Property PropertyValue() As String
        Get
            Return Me.m_PropertyValue
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_PropertyValue = Value
        End Set
    End Property

    Public Property ReferenceObjectType() As Long
        Get
            Return Me.m_ReferenceObjectType
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ReferenceObjectType = Value
        End Set
    End Property

    Public Property ReferenceObjectID() As Long
        Get
            Return Me.m_ReferenceObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_ReferenceObjectID = Value
        End Set
    End Property

    Public Property KeyGroup1() As String
        Get
            Return Me.m_KeyGroup1
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup1 = Value
        End Set
    End Property

    Public Property KeyGroup2() As String
        Get
            Return Me.m_KeyGroup2
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup2 = Value
        End Set
    End Property

    Public Property KeyGroup3() As String
        Get
            Return Me.m_KeyGroup3
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup3 = Value
        End Set
    End Property

    Public Property KeyGroup4() As String
        Get
            Return Me.m_KeyGroup4
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup4 = Value
        End Set
    End Property
    Public Property KeyGroup5() As String
        Get
            Return Me.m_KeyGroup5
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup5 = Value
        End Set
    End Property
    Public Property KeyGroup6() As String
        Get
            Return Me.m_KeyGroup6
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup6 = Value
        End Set
    End Property
    Public Property KeyGroup7() As String
        Get
            Return Me.m_KeyGroup7
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup7 = Value
        End Set
    End Property
    Public Property KeyGroup8() As String
        Get
            Return Me.m_KeyGroup8
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup8 = Value
        End Set
    End Property
    Public Property KeyGroup9() As String
        Get
            Return Me.m_KeyGroup9
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup9 = Value
        End Set
    End Property
    Public Property KeyGroup10() As String
        Get
            Return Me.m_KeyGroup10
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            Me.m_KeyGroup10 = Value
        End Set
    End Property
    Public Property RemoteID() As Long
        Get
            Return m_RemoteID
        End Get
        Set(ByVal Value As Long)
            m_RemoteID = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()
        Me.m_ObjectType = FBEnumerations.ObjectType.ExtendedProperty
        Me.WireCollections()
    End Sub

    Public Sub New(ByVal PropertyKey As String, ByVal PropertyValue As String)
        MyBase.New()
        Me.m_ObjectType = FBEnumerations.ObjectType.ExtendedProperty
        Me.m_PropertyKey = PropertyKey
        Me.m_PropertyValue = PropertyValue
        Me.WireCollections()
    End Sub


    Public Overrides Function ToString() As String
        Return Me.m_PropertyKey & " = " & Me.m_PropertyValue
    End Function

    Public Overrides Sub UpdateChildIDs()
        'there are no child objects in this class
    End Sub
End Class
