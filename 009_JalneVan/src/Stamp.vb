' Holds the image stamps available to a user. StampCollection fills from a DataSet filtered by the
' owning User, and each Stamp carries its name, owner, a date flag and the raw image bytes.
' Populate does not set the bytes; they are loaded afterwards through PopulateStamp from the
' database, or through LoadFromDisk or LoadFromURL, and SaveToDisk writes them out. Disk reads and
' writes drop thread impersonation when the nearest Business parent has IsADEnabled set. Failures
' surface as FBException with a stamp error code rather than as a False result.
Imports JalneVan.Business
Imports Core.Models

<Serializable()> _
Public Class StampCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Raised before a Stamp joins the list; setting Cancel to True keeps it out.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.StampFilter
    Public Property Filter() As Filter.StampFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.StampFilter)
            m_Filter = Value
        End Set
    End Property
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Accepts only Stamp objects and throws for any other type; each accepted item marks the
    ''' cached DataSet dirty.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Stamp Then
            RaiseEvent ItemAdded(CType(NewItem, Base), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"))
        End If
    End Sub
    ''' <summary>
    ''' Returns the new wired Stamp, or Nothing when a handler cancels.
    ''' </summary>
    Public Function AddNew() As Stamp
        Dim Cancel As Boolean = False

        Dim StampInstance As New Stamp
        RaiseEvent ItemAdded(CType(StampInstance, Base), Cancel)
        If Not Cancel Then
            WireChild(CType(StampInstance, Base))
            List.Add(StampInstance)
            m_DataSetDirty = True
            Return StampInstance
        End If
        Return Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As Stamp
        Get
            If index > (List.Count - 1) Then
                Return Nothing
            Else
                Return CType(List.Item(index), Stamp)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 for a null DataSet, otherwise the number of rows in the first table, counting
    ''' rows whose Stamp was cancelled. The DateStamp column is read as Boolean, and BinaryData
    ''' stays unset.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            Return -1
        End If

        Dim Count As Long = 0
        For Each Row As DataRow In ds.Tables(0).Rows
            Count += 1
            Dim NewStamp As New Stamp
            Add(NewStamp)
            ' Row data goes to the Stamp just created for this row, even if a handler kept it out of the list.
            With NewStamp
                If FBFunctions.IsValidColumn(Row, "StampID") Then .StampID = CType(Row.Item("StampID"), Long)
                If FBFunctions.IsValidColumn(Row, "Name") Then .Name = CType(Row.Item("Name"), String)
                If FBFunctions.IsValidColumn(Row, "UserID") Then .UserID = CType(Row.Item("UserID"), Long)
                If FBFunctions.IsValidColumn(Row, "DateStamp") Then .DateStamp = CType(Row.Item("DateStamp"), Boolean)
                ' Clears the Edit flag the setters just raised so loaded stamps count as
                ' unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return Count
    End Function
    ''' <summary>
    ''' The name match ignores case and surrounding spaces, so " logo " finds "LOGO"; the first
    ''' match wins, and Nothing is returned when there is none.
    ''' </summary>
    Public Function FindStamp(ByVal Name As String) As Stamp
        For Each Stamp As Stamp In Me
            If UCase(Trim(Stamp.Name)) = UCase(Trim(Name)) Then Return Stamp
        Next

        Return Nothing
    End Function
    Public Function FindStamp(ByVal StampID As Long) As Stamp
        For Each Stamp As Stamp In Me
            If Stamp.StampID = StampID Then Return Stamp
        Next

        Return Nothing
    End Function
    Public Overloads Sub Sort()
        Sort("Name")
    End Sub
#Region "Public Methods"
    ''' <summary>
    ''' Only a User parent narrows the filter, by UserID. With ClearOnFill the filter is reset after
    ''' the base fill so that ID is not reused.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim Instance As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf Instance Is User Then
            With CType(Instance, User)
                m_Filter.UserID = .m_ObjectID
            End With
        End If

        Dim RecordCount As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New Filter.StampFilter
        Return RecordCount
    End Function
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.StampCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Stamp
    End Sub
#End Region
End Class
''' <summary>
''' A stamp record whose StampID is kept in the base object ID; its setters mark it edited only when
''' it was unchanged.
''' </summary>
<Serializable()> _
Public Class Stamp
    Inherits Base

    Private m_Name As String = String.Empty
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property
    Private m_UserID As Long = 0
    Public Property StampID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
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
    Private m_DateStamp As Boolean = False
    Public Property DateStamp() As Boolean
        Get
            Return m_DateStamp
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DateStamp = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by PopulateStamp, LoadFromDisk or LoadFromURL, not by the collection's Populate.
    ''' </summary>
    Private m_BinaryData() As Byte
    Public Property BinaryData() As Byte()

        Get
            Return m_BinaryData
        End Get
        Set(ByVal Value() As Byte)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_BinaryData = Value
        End Set
    End Property
#Region "Friend"
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
#End Region
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Stamp
        WireCollections()
    End Sub
    ''' <summary>
    ''' Sets the name through the field, so the sync flag is not touched.
    ''' </summary>
    Public Sub New(ByVal StampName As [String])
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Stamp
        m_Name = StampName
        WireCollections()
    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    ''' <summary>
    ''' Zeroes the old byte array first, then fetches the image through GetByteData. Any failure
    ''' becomes a Document_Load_Error, so a True result only ever means success.
    ''' </summary>
    Public Function PopulateStamp() As Boolean
        If BinaryData IsNot Nothing Then
            Array.Clear(BinaryData, 0, BinaryData.Length)
        End If

        Try
            'Load the stamp image from the db
            m_BinaryData = GetByteData(Me, 0, 0)

        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Throws at once when there are no bytes; that error is raised outside the Try and is not
    ''' rewrapped. Other failures are rethrown as Stamp_Save_Error along with the Business parent,
    ''' which is Nothing when the lookup failed.
    ''' </summary>
    Public Function SaveToDisk(ByVal outPath As String) As Boolean

        If BinaryData Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Save_Error, New Exception("Error saving stamp to disk. Binary data is undefined."))
        Dim Parent As Business.BaseBusiness = Nothing
        Try
            Dim Disk As JalneVan.FBIO.Disk = New JalneVan.FBIO.Disk

            ' A failed parent lookup is ignored and leaves Parent as Nothing, so the write then
            ' runs without the impersonation step.
            Try
                'user impersonation might be being used for security
                Parent = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            Catch ex As Exception

            End Try

            If Not IsNothing(Parent) AndAlso Parent.IsADEnabled Then
                ' Impersonate with IntPtr.Zero reverts the thread to the process identity;
                ' disposing the context at End Using restores the prior identity.
                Using Ctx As Security.Principal.WindowsImpersonationContext = Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    Disk.PutData(outPath, BinaryData, 0)
                End Using
            Else
                Disk.PutData(outPath, BinaryData, 0)
            End If

            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Save_Error, ex, Parent)
        End Try
    End Function
    Public Function LoadFromDisk(ByVal inPath As String) As Boolean
        ' The existence check runs before the Try, so a missing file gives Stamp_Does_Not_Exist
        ' rather than Stamp_Load_Error.
        If Not My.Computer.FileSystem.FileExists(inPath) Then Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Does_Not_Exist, New Exception("Stamp not found at path " & inPath))
        Dim Parent As Business.BaseBusiness = Nothing

        Try
            Dim Disk As JalneVan.FBIO.Disk = New JalneVan.FBIO.Disk

            Try
                'user impersonation might be being used for security
                Parent = CType(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), Business.BaseBusiness)
            Catch ex As Exception

            End Try

            If Not IsNothing(Parent) AndAlso Parent.IsADEnabled Then
                Using Ctx As Security.Principal.WindowsImpersonationContext = Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    ' Assigning through the property flags an unchanged stamp as edited.
                    Me.BinaryData = Disk.GetData(inPath, 0, 0)
                End Using
            Else
                Me.BinaryData = Disk.GetData(inPath, 0, 0)
            End If

            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Load_Error, ex, Parent)
        End Try
    End Function
    ''' <summary>
    ''' Fetches the bytes from a web address with no impersonation handling; any error becomes
    ''' Stamp_Load_Error.
    ''' </summary>
    Public Function LoadFromURL(ByVal inURL As String) As Boolean
        Try
            Dim oIO As JalneVan.FBIO.Web = New JalneVan.FBIO.Web
            Me.BinaryData = oIO.GetData(inURL, 0, 0)
            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Stamp_Load_Error, ex)
        End Try
    End Function
    Public Overrides Sub UpdateChildIDs()
    End Sub
End Class
