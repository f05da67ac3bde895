' Holds FBSamlConfiguration objects in the list inherited from BaseCollection and loads them from
' the first table of a DataSet. Every insertion goes through Add or AddNew. Both raise ItemAdded
' so a handler can cancel the item through its ByRef flag, and both wire kept items to the
' collection before storing them. Populate creates one item per row through Add, copies the
' columns that FBFunctions.IsValidColumn accepts, and resets the item's sync flag. Fill delegates
' to the base load and may then swap in a fresh filter.
Option Explicit On

Imports JalneVan.Filter

<Serializable()> Public Class FBSamlConfigurationCollection
    Inherits BaseCollection

#Region "Properties"
    ''' <summary>
    ''' Handlers receive the candidate item and can set Cancel to True to keep it out of the list;
    ''' both Add overloads and AddNew read the flag after raising the event.
    ''' </summary>
    Public Delegate Sub ItemAddedEventHandler(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Public Event ItemAdded As ItemAddedEventHandler

    Private m_Filter As FBSamlConfigurationFilter
    ''' <summary>
    ''' The filter is created on first read, so the getter returns Nothing only after a caller
    ''' assigns Nothing. Fill may replace it with a new instance.
    ''' </summary>
    Public Shadows Property Filter() As FBSamlConfigurationFilter
        Get
            If m_Filter Is Nothing Then m_Filter = New FBSamlConfigurationFilter
            Return m_Filter
        End Get
        Set(ByVal Value As FBSamlConfigurationFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region "Overloaded MustOverride Functions"
    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always wires the child before storing it.
        Add(NewItem, True)
    End Sub

    Public Overrides Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Bail As Boolean = False

        ' Only FBSamlConfiguration instances are accepted. Anything else, including Nothing,
        ' raises FBException before the event fires.
        If TypeOf NewItem Is FBSamlConfiguration Then
            RaiseEvent ItemAdded(DirectCast(NewItem, FBSamlConfiguration), Bail)

            If Bail = False Then
                ' With Rewire False the item is stored without WireChild being called.
                If Rewire = True Then
                    WireChild(DirectCast(NewItem, Base))
                End If

                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As FBSamlConfiguration
        Dim NewObject As New FBSamlConfiguration
        Dim bCancel As Boolean = False

        RaiseEvent ItemAdded(NewObject, bCancel)

        ' A cancelled new object is discarded and the caller gets Nothing, so callers must check
        ' the result before using it.
        If bCancel = False Then
            WireChild(NewObject)
            MyBase.List.Add(NewObject)
            Return NewObject
        Else
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As FBSamlConfiguration
        Get
            ' An index past the last item returns Nothing instead of throwing.
            If Index > Me.List.Count - 1 Then Return Nothing
            Return CType(Me.List.Item(Index), FBSamlConfiguration)
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim RowCount As Long
        Dim row As DataRow

        ' Error out on invalid dataset
        If ds Is Nothing Then Return -1

        ' Loop through each row of the dataset
        RowCount = 0
        ' Only the first table is read. RowCount counts every row, including rows whose item a
        ' handler cancelled. For example, with 3 rows and one cancel, the list grows by 2 and 3 is
        ' returned.
        For Each row In ds.Tables(0).Rows
            RowCount += 1

            ' Add a new object to the object collection
            Dim PrevCount As Integer = Count
            Add(New FBSamlConfiguration)
            ' Comparing Count before and after Add detects a cancelled item. The row is then
            ' skipped, so Me(Count - 1) below never writes this row into the previously added
            ' item.
            If Count = PrevCount Then Continue For
            With Me(Count - 1)
                ' Loop through each of the columns in the datarow creating properties (columns) along the way
                If FBFunctions.IsValidColumn(row, "ServiceProviderSettingId") Then .ServiceProviderSettingId = CType(row("ServiceProviderSettingId"), Long)
                If FBFunctions.IsValidColumn(row, "ServiceName") Then .ServiceName = CType(row("ServiceName"), String)
                If FBFunctions.IsValidColumn(row, "CertificatePassword") Then .CertificatePassword = CType(row("CertificatePassword"), String)
                If FBFunctions.IsValidColumn(row, "Certificate") Then .Certificate = CType(row("Certificate"), String)
                If FBFunctions.IsValidColumn(row, "PublicKey") Then .PublicKey = CType(row("PublicKey"), String)
                If FBFunctions.IsValidColumn(row, "AssertionConsumerServiceUrl") Then .AssertionConsumerServiceUrl = CType(row("AssertionConsumerServiceUrl"), String)
                If FBFunctions.IsValidColumn(row, "IdentityProviderSettingId") Then .IdentityProviderSettingId = CType(row("IdentityProviderSettingId"), Long)
                If FBFunctions.IsValidColumn(row, "Server") Then .Server = CType(row("Server"), String)
                If FBFunctions.IsValidColumn(row, "IdentityName") Then .IdentityName = CType(row("IdentityName"), String)
                If FBFunctions.IsValidColumn(row, "CertificateFile") Then .CertificateFile = CType(row("CertificateFile"), String)
                If FBFunctions.IsValidColumn(row, "SignAuthnRequest") Then .SignAuthnRequest = CType(row("SignAuthnRequest"), Boolean)
                If FBFunctions.IsValidColumn(row, "SignLogoutRequest") Then .SignLogoutRequest = CType(row("SignLogoutRequest"), Boolean)
                If FBFunctions.IsValidColumn(row, "SignLogoutResponse") Then .SignLogoutResponse = CType(row("SignLogoutResponse"), Boolean)
                If FBFunctions.IsValidColumn(row, "SingleLogoutServiceBinding") Then .SingleLogoutServiceBinding = CType(row("SingleLogoutServiceBinding"), String)
                If FBFunctions.IsValidColumn(row, "SingleLogoutServiceUrl") Then .SingleLogoutServiceUrl = CType(row("SingleLogoutServiceUrl"), String)
                If FBFunctions.IsValidColumn(row, "SingleSignOnServiceBinding") Then .SingleSignOnServiceBinding = CType(row("SingleSignOnServiceBinding"), String)
                If FBFunctions.IsValidColumn(row, "SingleSignOnServiceUrl") Then .SingleSignOnServiceUrl = CType(row("SingleSignOnServiceUrl"), String)
                If FBFunctions.IsValidColumn(row, "WantAssertionEncrypted") Then .WantAssertionEncrypted = CType(row("WantAssertionEncrypted"), Boolean)
                If FBFunctions.IsValidColumn(row, "WantAssertionSigned") Then .WantAssertionSigned = CType(row("WantAssertionSigned"), Boolean)
                If FBFunctions.IsValidColumn(row, "WantLogoutRequestSigned") Then .WantLogoutRequestSigned = CType(row("WantLogoutRequestSigned"), Boolean)
                If FBFunctions.IsValidColumn(row, "WantLogoutResponseSigned") Then .WantLogoutResponseSigned = CType(row("WantLogoutResponseSigned"), Boolean)
                If FBFunctions.IsValidColumn(row, "WantSAMLResponseSigned") Then .WantSAMLResponseSigned = CType(row("WantSAMLResponseSigned"), Boolean)
                ' This is set after all assignments, so a freshly loaded item is recorded as
                ' unchanged whatever the setters above did to its flag.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next row
        ' The base Populate runs only once every row has produced its item.
        MyBase.Populate(ds)

        Return RowCount
    End Function

    Public Overrides Function Fill() As Long
        Dim v As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim ret As Long = MyBase.Fill
        ' When ClearOnFill is set, a new default filter replaces the used one after the load, so
        ' the next Fill starts from defaults.
        If Filter.ClearOnFill Then Filter = New FBSamlConfigurationFilter

        Return ret
    End Function
#End Region

    Public Sub New()
        MyBase.New()
        ' These type codes tell the base class which kind of collection this is and which kind of
        ' child it holds.
        m_ObjectType = FBEnumerations.ObjectType.FBSamlConfigurationCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FBSamlConfiguration
    End Sub
End Class
