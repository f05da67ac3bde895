Imports JalneVan.Filter
Imports JalneVan.FBEnumerations

''' <summary>
''' Key/value system settings. Keys are matched ignoring case and surrounding spaces.
''' </summary>
<Serializable()> _
Public Class SettingCollection
    Inherits BaseCollection

#Region "Accessor Methods"
    Private m_Filter As SettingFilter = New SettingFilter
    Public Shadows Property Filter() As SettingFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As SettingFilter)
            m_Filter = Value
        End Set
    End Property
#End Region

#Region "Events"
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region

#Region "Methods"

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Setting objects are accepted; anything else throws FBException. A canceled ItemAdded
    ''' leaves the list and the dirty flag unchanged.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim Cancel As Boolean = False
        If TypeOf NewItem Is Setting Then

            'Raise an event to enable event handlers when an item is added. If the event handler 
            'sets the Cancel argument to True, then adding is canceled.
            RaiseEvent ItemAdded(CType(NewItem, Setting), Cancel)

            If Not Cancel Then

                'Take care of all the event wiring between parent/child
                If Rewire Then WireChild(CType(NewItem, Base))

                'Add the item to the collection
                List.Add(NewItem)

                'Set the DataSetDirty flag to True
                m_DataSetDirty = True

            End If
        Else
            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels.
    ''' </summary>
    Public Function AddNew() As Setting

        'Raise the ItemAdded event.
        Dim Cancel As Boolean = False
        Dim m_Item As New Setting
        RaiseEvent ItemAdded(m_Item, Cancel)
        If Not Cancel Then

            'Take care of all the event wiring between parent/child
            WireChild(m_Item)

            'Add the new item to the collection.
            List.Add(m_Item)

            'Set the DataSetDirty flag to True
            m_DataSetDirty = True

            'Return the newly added item to the calling procedure
            Return m_Item
        Else

            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' An index past the last item returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Setting
        Get
            If index <= (List.Count - 1) Then
                Return CType(List.Item(index), Setting)
            End If

            'The index requested was outside the range of the collection.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing DataSet; otherwise returns the number of rows in the first table.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        If ds Is Nothing Then Return -1

        Dim RecordCount As Long = 0
        For Each drRow As DataRow In ds.Tables(0).Rows
            RecordCount += 1
            Add(New Setting)
            With Item(Count - 1)
                ' The key must be set before the value, because the PropertyValue setter checks
                ' the key against the read-only list.
                If IsValidColumn(drRow, "PropertyKey") Then .PropertyKey = CStr(drRow("PropertyKey"))
                If IsValidColumn(drRow, "PropertyValue") Then .PropertyValue = CStr(drRow("PropertyValue"))
                ' Clears any change state so loaded rows aren't treated as edits.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        'Call base populate
        MyBase.Populate(ds)
        Return RecordCount

    End Function

    Public Overloads Sub Sort()
        Dim m_objSorter As New CollectionSorter
        ' Sorts the inner list in place by key.
        m_objSorter.Sort("PropertyKey", Me.InnerList)
    End Sub

    ''' <summary>
    ''' Updates the first setting whose key matches, or adds a new one when none does. The return
    ''' value is always the argument passed in, not the stored value.
    ''' </summary>
    Public Function SetPropertyValue(ByVal PropertyKey As String, ByVal PropertyValue As String) As String
        Dim m_Item As Setting
        For Each m_Item In Me
            If m_Item.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Then
                If Not m_Item.PropertyValue = PropertyValue Then
                    ' Here we set the property value and also indicate that this object has been modified.
                    m_Item.PropertyValue = PropertyValue
                    ' The Edit flag is set only when the value differs, so writing an unchanged
                    ' value doesn't force a save.
                    m_Item.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
                End If
                Return PropertyValue
            End If
        Next

        ' This constructor writes the fields directly, so the read-only key list doesn't apply to
        ' a new setting.
        Dim dbSetting As Setting = New Setting(PropertyKey, PropertyValue)
        Me.Add(dbSetting)
        ' Flagged Add after it has joined the collection.
        dbSetting.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
        Return PropertyValue

    End Function

    Public Function GetPropertyValue(ByVal PropertyKey As String) As String

        ' This function gets a value from the internal data store
        Dim m_Item As Setting
        For Each m_Item In Me
            If m_Item.PropertyKey.ToUpper.Trim = PropertyKey.ToUpper.Trim Then
                Return m_Item.PropertyValue
            End If
        Next
        ' A missing key and an empty value both give String.Empty.
        Return String.Empty

    End Function
#End Region

#Region "Constructor"
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SettingCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Setting
    End Sub
#End Region

#Region "Fill"
    Public Overrides Function Fill() As Long

        ' The base Fill does the search; the filter is reset afterwards only when ClearOnFill is
        ' set.
        Dim recordCount As Long = MyBase.Fill
        If Me.Filter.ClearOnFill = True Then
            Me.Filter = New SettingFilter()
        End If
        Return recordCount
    End Function
#End Region

End Class

<Serializable()> _
Public Class Setting
    Inherits Base

#Region "Static members"
    ' ********************************************************************
    '   PropertyKey            varchar(255)
    '   PropertyValue          varchar(-1)
    ' ********************************************************************
    Private m_PropertyKey As String
    Private m_PropertyValue As String
    Private m_ReadOnlyKeys As String
#End Region

    ''' <summary>
    ''' When True, PropertyValue can be written even for keys in the read-only list.
    ''' </summary>
    Friend m_Insert As Boolean = False

#Region "Accessor Methods"
    Public Property PropertyKey() As String
        Get
            Return m_PropertyKey
        End Get
        Set(ByVal Value As String)
            ' Changing the key doesn't mark the setting as edited.
            m_PropertyKey = Value
        End Set
    End Property

    Public Property PropertyValue() As String
        Get
            Return m_PropertyValue
        End Get
        Set(ByVal Value As String)
            ' Either condition allows the write. Otherwise the new value is silently ignored.
            If Not m_ReadOnlyKeys.Contains("," + m_PropertyKey + ",") Or m_Insert Then
                m_PropertyValue = Value
            End If
        End Set
    End Property

#End Region

#Region "Constructors"

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
        ' Every name is wrapped in commas so that Contains matches whole keys only. For example,
        ' "Bill" looks for ",Bill,", which isn't found even though "BillTo" is listed. The match
        ' is case-sensitive: "DEMO" is read-only, but "demo" is not.
        m_ReadOnlyKeys = ",Proxy,BillingName,Reseller,Billable,DEMO,BillTo,Workflow,Eforms,GByte,Replicate,SiteAccess,"
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Setting
        WireCollections()
    End Sub

    Public Sub New(ByVal PropertyKey As String, ByVal PropertyValue As String)
        m_ObjectType = FBEnumerations.ObjectType.Setting
        ' Fields are assigned directly because m_ReadOnlyKeys stays Nothing until WireCollections
        ' runs below.
        m_PropertyKey = PropertyKey
        m_PropertyValue = PropertyValue
        WireCollections()
    End Sub

#End Region

#Region "Methods"

    Public Overrides Function ToString() As String
        Return m_PropertyKey & " = " & m_PropertyValue
    End Function

    Public Overrides Sub UpdateChildIDs()
        ' No Child Ids To update
    End Sub

#End Region


End Class
