' Keeps a list of document requests as data objects that can be filled from a DataSet and
' flattened back into one. RequestCollection.Fill sets its filter from the nearest File or User
' parent, then the base fill runs. Populate turns each row of the first table into a Request and
' marks it NoChange. GetDataset rebuilds a "Requests" table by reflecting over Request's public
' properties. Every Request setter except Field moves the sync flag from NoChange to Edit, so
' loading values must be followed by the reset to NoChange. Date fields default to 1990-01-01,
' which GetDataset writes out as empty.
Imports System.Drawing
Imports System.Net.Mail
Imports System.Reflection
Imports JalneVan.Business
Imports Core.Models


<Serializable()> _
Public Class RequestCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Raised before any Request joins the list; a handler that sets Cancel to True keeps the item
    ''' out, and then no wiring happens and the dirty flag is not set.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Criteria used by Fill, which writes the parent's ID into it and may replace it with a fresh
    ''' filter afterwards.
    ''' </summary>
    Private m_Filter As New Filter.RequestFilter
    Public Property Filter() As Filter.RequestFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.RequestFilter)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain Add always wires the child to this collection.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Only Request objects are accepted and anything else throws. With Rewire False the item is
    ''' added without WireChild. Each accepted item marks the cached DataSet dirty so it gets
    ''' rebuilt.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Request Then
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
    ''' Creates, wires and appends a blank Request and returns it, or returns Nothing when an
    ''' ItemAdded handler cancels.
    ''' </summary>
    Public Function AddNew() As Request
        Dim Cancel As Boolean = False

        Dim RequestInstance As New Request
        RaiseEvent ItemAdded(CType(RequestInstance, Base), Cancel)
        If Not Cancel Then
            WireChild(CType(RequestInstance, Base))
            List.Add(RequestInstance)
            m_DataSetDirty = True
            Return RequestInstance
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' An index past the last item returns Nothing instead of raising.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Request
        Get
            If index > (List.Count - 1) Then
                Return Nothing
            Else
                Return CType(List.Item(index), Request)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 for a null DataSet, otherwise the number of rows read from the first table; the
    ''' count includes rows whose Request a handler cancelled. Columns absent from a row are
    ''' skipped, so those properties keep their defaults. The base Populate runs after all rows are
    ''' read.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then
            Return -1
        End If

        Dim Count As Long = 0
        For Each Row As DataRow In ds.Tables(0).Rows
            Count += 1
            Dim NewRequest As New Request
            Add(NewRequest)
            ' Values are set on the Request created for this row, whether or not it was added.
            With NewRequest
                If FBFunctions.IsValidColumn(Row, "FileID") Then .FileID = CType(Row.Item("FileID"), Long)
                If FBFunctions.IsValidColumn(Row, "RequestID") Then .RequestID = CType(Row.Item("RequestID"), Long)
                If FBFunctions.IsValidColumn(Row, "UserID") Then .UserID = CType(Row.Item("UserID"), Long)
                If FBFunctions.IsValidColumn(Row, "RequestDate") Then .RequestDate = CType(Row.Item("RequestDate"), Date)
                If FBFunctions.IsValidColumn(Row, "DueDate") Then .DueDate = CType(Row.Item("DueDate"), Date)
                If FBFunctions.IsValidColumn(Row, "Reason") Then .Reason = CType(Row.Item("Reason"), String)
                If FBFunctions.IsValidColumn(Row, "Pages") Then .Pages = CType(Row.Item("Pages"), String)
                If FBFunctions.IsValidColumn(Row, "Digital") Then .Digital = CType(Row.Item("Digital"), Boolean)
                If FBFunctions.IsValidColumn(Row, "HardCopy") Then .HardCopy = CType(Row.Item("HardCopy"), Boolean)
                If FBFunctions.IsValidColumn(Row, "Fax") Then .Fax = CType(Row.Item("Fax"), Boolean)

                If FBFunctions.IsValidColumn(Row, "UserName") Then .UserName = CType(Row.Item("UserName"), String)

                ' Field1 through Field20 are written into the array returned by Field, which is
                ' the Request's own m_Field, so these writes do not go through a setter and do not
                ' touch the sync flag.
                For x As Integer = 1 To 20
                    If FBFunctions.IsValidColumn(Row, "Field" & x.ToString) Then .Field(x) = CType(Row.Item("Field" & x.ToString), String)
                Next

                ' The setters above switched the flag to Edit; resetting it marks a freshly loaded
                ' Request as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return Count
    End Function
    ''' <summary>
    ''' Compares IDs as trimmed upper-case text and returns the first match, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Function FindRequest(ByVal RequestID As Long) As Request
        Dim Instance As Request = Nothing

        For Each Request As Request In Me
            If UCase(Trim(CStr(Request.RequestID))) = UCase(Trim(CStr(RequestID))) Then
                Instance = Request
                Exit For
            End If
        Next

        Return Instance
    End Function
    ''' <summary>
    ''' Default ordering is by DueDate.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("DueDate")
    End Sub

#Region "Protected Methods"
    ''' <summary>
    ''' Builds the table in two passes over the same property list. The first pass defines the
    ''' columns and counts them. The second pass fills one row per Request in the same order, so
    ''' Row(Col) lines up with its column. Both passes skip properties whose type derives from
    ''' BaseCollection directly or one level up, indexed properties, and names starting with FIELD
    ''' other than Field itself.
    ''' </summary>
    Protected Overrides Sub GetDataset()
        Dim Table As New DataTable("Requests")
        Dim ColumnCount As Long = 0
        Dim Properties As PropertyInfo() = GetType(Request).GetProperties()
        Dim ColumnName As String
        Dim ColumnType As Type
        Dim I As Integer

        ' Used only for the upper bound of m_Field while defining columns; the same variable is
        ' reused as the loop item further down.
        Dim TestRequest As New Request()

        For Each _PropertyInfo As PropertyInfo In Properties
            If _PropertyInfo.PropertyType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType Is GetType(BaseCollection) Then Continue For
            If _PropertyInfo.PropertyType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then Continue For
            ' Field becomes one String column per array slot from 1 to UBound, and slot 0 gets no
            ' column. If FieldCount is 20, the array has indices 0 to 20 and columns Field1 to
            ' Field20 are added.
            If _PropertyInfo.Name.ToUpper.Trim = "FIELD" Then
                'field array is special case.....add each elements
                For I = 1 To UBound(TestRequest.m_Field)
                    ColumnCount += 1
                    ColumnName = "Field" & I
                    ColumnType = ColumnName.GetType
                    Table.Columns.Add(New System.Data.DataColumn(ColumnName, ColumnType))
                Next I
            ElseIf (_PropertyInfo.Name.Length >= 5 AndAlso _PropertyInfo.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD") Or _PropertyInfo.Name.Length < 5 Then
                Dim pi As ParameterInfo() = _PropertyInfo.GetIndexParameters()
                If pi.GetLength(0) = 0 Then
                    ColumnCount += 1
                    ColumnName = _PropertyInfo.Name
                    ColumnType = _PropertyInfo.PropertyType
                    Table.Columns.Add(New System.Data.DataColumn(ColumnName, ColumnType))
                End If
            End If
        Next

        For Each TestRequest In Me
            Dim Row(ColumnCount - 1) As Object
            Dim Col As Long = 0
            For Each _PropertyInfo As PropertyInfo In Properties
                If _PropertyInfo.PropertyType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType Is GetType(BaseCollection) Then Continue For
                If _PropertyInfo.PropertyType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType.BaseType IsNot Nothing AndAlso _PropertyInfo.PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then Continue For
                If _PropertyInfo.Name.ToUpper.Trim = "EXTENDEDPROPERTY" Then Continue For 'special case
                If _PropertyInfo.Name.ToUpper.Trim = "FIELD" Then
                    'field array is special case.....add each elements
                    For I = 1 To UBound(TestRequest.m_Field)
                        Row(Col) = TestRequest.Field(I)

                        Col += 1
                    Next I
                ElseIf (_PropertyInfo.Name.Length >= 5 AndAlso _PropertyInfo.Name.ToUpper.Trim.Substring(0, 5) <> "FIELD") Or _PropertyInfo.Name.Length < 5 Then
                    Dim pi As ParameterInfo() = _PropertyInfo.GetIndexParameters()
                    If pi.GetLength(0) = 0 Then
                        Row(Col) = _PropertyInfo.GetValue(TestRequest, Nothing)
                        ' A DateTime equal to exactly 1990-01-01 00:00:00, the default of
                        ' RequestDate and DueDate, is written as empty. A DueDate of 1990-01-01
                        ' 09:30 keeps its value.
                        If Row(Col) IsNot Nothing AndAlso Row(Col).GetType().ToString.ToLower.Contains("datetime") Then
                            Dim DateValue As Date = Date.Parse(Row(Col).ToString)
                            If DateValue.Day = 1 And DateValue.Month = 1 And DateValue.Year = 1990 And DateValue.Hour = 0 And DateValue.Minute = 0 And DateValue.Second = 0 Then Row(Col) = Nothing 'special case
                        End If
                        Col += 1
                    End If
                End If
            Next

            ' A row the table refuses is skipped and the remaining rows still load.
            Try
                Table.Rows.Add(Row)
            Catch Ex As Exception

            End Try
        Next

        ' The previous table is discarded so the DataSet holds only the one just built; clearing
        ' the dirty flag marks the cache current until the next Add.
        m_DataSet.Tables.Clear()

        m_DataSet.Tables.Add(Table)
        m_DataSetDirty = False
    End Sub
    ''' <summary>
    ''' Scopes the filter by the nearest parent. A File sets FileID to its object ID, replaced by
    ''' FilePtr when that is nonzero, so object 7 with FilePtr 42 filters on 42. A User sets UserID,
    ''' and any other parent leaves the filter as it is. Returns the base fill's record count.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim Instance As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf Instance Is File Then
            With CType(Instance, File)
                m_Filter.FileID = .m_ObjectID
                If .FilePtr <> 0 Then m_Filter.FileID = .FilePtr
            End With
        ElseIf TypeOf Instance Is User Then
            With CType(Instance, User)
                m_Filter.UserID = .m_ObjectID
            End With
        End If

        Dim RecordCount As Long = MyBase.Fill()
        ' With ClearOnFill, the filter is replaced after the fill so the parent ID set here does
        ' not carry into a later call.
        If Filter.ClearOnFill Then Filter = New Filter.RequestFilter
        Return RecordCount
    End Function
    ''' <summary>
    ''' Marks this collection as one that holds Request children.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.RequestCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Request
        m_IsData = True
        m_IsTransactional = True
    End Sub
#End Region

End Class
''' <summary>
''' One request row. RequestID is stored in the base object ID. Each setter except Field flags the
''' object as edited only when it was unchanged, leaving any other sync state as it was.
''' </summary>
<Serializable()> _
Public Class Request
    Inherits Base

#Region "Public Properties"
    Private m_FileID As Long = 0
    Public Property FileID() As Long
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_FileID = Value
        End Set
    End Property
    ''' <summary>
    ''' Friend so the collection can read its upper bound; the constructor sizes it through
    ''' SetFieldSize.
    ''' </summary>
    Friend m_Field() As String
    ''' <summary>
    ''' Returns and replaces the array itself; neither this setter nor writes to its elements change
    ''' the sync flag.
    ''' </summary>
    Public Property Field() As [String]()
        Get
            Return m_Field
        End Get
        Set(ByVal Value As [String]())
            m_Field = Value
        End Set
    End Property
    Private m_UserID As Long = 0
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserID = Value
        End Set
    End Property
    Private m_UserName As String = String.Empty
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_UserName = Value
        End Set
    End Property
    Public Property RequestID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigned from a string literal converted to Date; GetDataset treats this exact value as no
    ''' date.
    ''' </summary>
    Private m_RequestDate As Date = "1990/01/01"
    Public Property RequestDate() As Date
        Get
            Return m_RequestDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RequestDate = Value
        End Set
    End Property
    Private m_DueDate As Date = "1990/01/01"
    Public Property DueDate() As Date
        Get
            Return m_DueDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DueDate = Value
        End Set
    End Property
    Private m_Reason As String = String.Empty
    Public Property Reason() As String
        Get
            Return m_Reason
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Reason = Value
        End Set
    End Property
    Private m_Pages As String = String.Empty
    Public Property Pages() As String
        Get
            Return m_Pages
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Pages = Value
        End Set
    End Property
    Private m_Digital As Boolean = False
    Public Property Digital() As Boolean
        Get
            Return m_Digital
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Digital = Value
        End Set
    End Property
    Private m_HardCopy As Boolean = False
    Public Property HardCopy() As Boolean
        Get
            Return m_HardCopy
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_HardCopy = Value
        End Set
    End Property
    Private m_Fax As Boolean = False
    Public Property Fax() As Boolean
        Get
            Return m_Fax
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Fax = Value
        End Set
    End Property
    Private m_SendRequestMail As Boolean = True
    Public Property SendRequestMail() As Boolean
        Get
            Return m_SendRequestMail
        End Get
        Set(ByVal Value As Boolean)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_SendRequestMail = Value
        End Set
    End Property
#End Region

#Region "Friend Methods"
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' SetFieldSize runs before anything reads m_Field, since Populate and GetDataset index into
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        SetFieldSize()
        m_ObjectType = FBEnumerations.ObjectType.Request
        WireCollections()
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' ReDim to FieldCount gives FieldCount + 1 slots, 0 through FieldCount, and Preserve keeps any
    ''' existing values.
    ''' </summary>
    Private Sub SetFieldSize()
        ReDim Preserve m_Field(FBFunctions.FieldCount)
    End Sub
    ''' <summary>
    ''' Formats as request date, a semicolon, then due date, each in the current culture's date
    ''' format.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder()
        sb.Append(m_RequestDate.ToString)
        sb.Append("; ")
        sb.Append(m_DueDate.ToString)
        Return sb.ToString
    End Function
#End Region

#Region "Overriddes Methods"
    Public Overrides Sub UpdateChildIDs()
    End Sub
#End Region

End Class
