''' <summary>
''' Base is the abstract root for persisted objects. It keeps an object's ID, type, sync flag and
''' parent, and runs each persistence operation (save, delete, get, search, binary read and write)
''' through Friend delegate fields, wrapping each call in a cancellable Before event and an After
''' event. A parent object's WireCollection points a child collection's delegates at the parent's
''' own forwarding handlers, so a request made deep in the tree passes up through each owner's
''' delegates. Save stores a positive returned ID and then calls UpdateChildIDs. Reflection over the
''' public collection properties lets TreeBackup build an XML tree and lets TreeZeroIDs reset IDs
''' recursively. Clone performs an XmlSerializer round-trip, and MaskField and UnMaskField format
''' strings against mask patterns.
''' </summary>
<Serializable()>
Public MustInherit Class Base
    Implements IDisposable
    Implements ICloneable

#Region " Delegates and Event Handlers "
    ''' <summary>
    ''' Each Before event passes Cancel ByRef. If a handler sets it to True, the matching method
    ''' skips both the delegate call and the After event, and returns its empty value (0, False or
    ''' Nothing).
    ''' </summary>
    Public Event ItemBeforeSave(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterSave(Item As Base)
    Public Event ItemBeforeDelete(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterDelete(Item As Base)
    Public Event ItemBeforeRestore(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterRestore(Item As Base)
    Public Event ItemBeforeGet(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterGet(Item As Base)
    Public Event ItemBeforeGetBinaryData(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterGetBinaryData(Item As Base)
    Public Event ItemBeforeSaveBinaryData(Item As Base, ByRef Cancel As Boolean)
    Public Event ItemAfterSaveBinaryData(Item As Base)
    ''' <summary>
    ''' Search raises this pair with the collection being searched as the argument. GetCollection
    ''' raises the same pair with the item itself as the argument.
    ''' </summary>
    Public Event ItemBeforeCollectionSearch(Collection As Object, ByRef Cancel As Boolean)
    Public Event ItemAfterCollectionSearch(Collection As Object)
    ''' <summary>
    ''' The SyncFlag setter raises this on every assignment, including one that repeats the current
    ''' value. Code that writes m_SyncFlag directly, as FB_SaveToParent does, raises nothing.
    ''' </summary>
    Public Event ItemSyncStateChange(Item As Base, SyncFlag As FBEnumerations.ObjectSyncFlag)

    ''' <summary>
    ''' Each public operation below calls one of these delegate fields without checking it for
    ''' Nothing. The matching field must therefore be assigned before the operation is used,
    ''' normally by the owner's WireCollection, and Dispose sets all of them back to Nothing.
    ''' </summary>
    Friend Delegate Function FB_SaveInternal(Sender As Object) As Long
    Friend Delegate Function FB_GetObjectInternal(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object
    Friend Delegate Function FB_SearchInternal(Collection As Object) As Long
    Friend Delegate Function FB_DeleteInternal(Sender As Object) As Boolean
    Friend Delegate Function FB_RestoreInternal(Sender As Object) As Boolean
    Friend Delegate Function FB_SyncInternal(Collection As BaseCollection, ParentObject As Object, SyncType As FBEnumerations.SyncType) As Boolean
    Friend Delegate Function FB_GetObjectDataInternal(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()
    Friend Delegate Function FB_SaveObjectDataInternal(Obj As Object, Bytes() As Byte, ByteOffset As Long) As Long
    Friend FB_Save As FB_SaveInternal
    Friend FB_Delete As FB_DeleteInternal
    Friend FB_Restore As FB_RestoreInternal
    Friend FB_Search As FB_SearchInternal
    Friend FB_Sync As FB_SyncInternal
    Friend FB_GetObject As FB_GetObjectInternal
    Friend FB_GetObjectData As FB_GetObjectDataInternal
    Friend FB_SaveObjectData As FB_SaveObjectDataInternal
#End Region

    Friend m_ObjectType As Int32
    Friend m_ObjectID As Int64
    ''' <summary>
    ''' New objects start as NoChange. After a save through a parent's FB_SaveToParent returns a
    ''' positive ID, the flag is reset to this value without raising ItemSyncStateChange.
    ''' </summary>
    Friend m_SyncFlag As FBEnumerations.ObjectSyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
    ''' <summary>
    ''' The constructor sets this on ExtendedProperties, and WireCollection sets it on each wired
    ''' collection. Parent exposes it read-only, and Dispose clears it.
    ''' </summary>
    Friend m_Parent As Object
    Friend m_GUID As String
    Private m_Tag As Object = Nothing
    Friend m_PrivateTag As Object = Nothing
    Private m_CustomSort As String = String.Empty
    Private m_ViewerType As FBEnumerations.ViewerContextType = FBEnumerations.ViewerContextType.None
    ''' <summary>
    ''' Clone serializes a Document through a temporary file instead of a MemoryStream when its
    ''' BinaryData is longer than this many bytes.
    ''' </summary>
    Private m_MemoryStreamThreashold As Integer = 15360000

#Region " Constructor "
    ''' <summary>
    ''' The ExtendedProperties field initializer has already run when this body executes, so the
    ''' collection exists. Only its parent and its Sync and Search delegates are set here; its other
    ''' delegates and the ItemAdded handler are set by WireCollections.
    ''' </summary>
    Public Sub New()

        ExtendedProperties.m_Parent = Me
        ExtendedProperties.FB_Sync = AddressOf FB_SyncToParent
        ExtendedProperties.m_Parent = Me
        ExtendedProperties.FB_Search = AddressOf FB_SearchFromParent

    End Sub
#End Region

    Public WithEvents ExtendedProperties As New ExtendedPropertyCollection

    ''' <summary>
    ''' Save overwrites this value whenever FB_Save returns a number greater than zero.
    ''' </summary>
    Public Property ID As Int64
        Get
            Return m_ObjectID
        End Get
        Set(value As Long)
            m_ObjectID = value
        End Set
    End Property

    Public ReadOnly Property ObjectType As Int32
        Get
            Return m_ObjectType
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the value before raising ItemSyncStateChange, so handlers that read
    ''' SyncFlag see the new flag.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overridable Property SyncFlag As Core.Models.Enums.ObjectSyncFlag
        Get
            Return m_SyncFlag
        End Get
        Set(value As Core.Models.Enums.ObjectSyncFlag)
            m_SyncFlag = value
            RaiseEvent ItemSyncStateChange(Me, m_SyncFlag)
        End Set
    End Property

    Public Overridable ReadOnly Property Parent As Object
        Get
            Return m_Parent
        End Get
    End Property

    Public Property Tag As Object
        Get
            Return m_Tag
        End Get
        Set(value As Object)
            m_Tag = value
        End Set
    End Property

    Public Property CustomSort As String
        Get
            Return m_CustomSort
        End Get
        Set(value As String)
            m_CustomSort = value
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property ViewerContext As Core.Models.Enums.ViewerContextType
        Get
            Return m_ViewerType
        End Get
        Set(value As Core.Models.Enums.ViewerContextType)
            m_ViewerType = value
        End Set
    End Property

    ''' <summary>
    ''' Passes this object as the starting point to FBFunctions.FindParent together with the
    ''' requested ancestor type.
    ''' </summary>
    Public Overridable Function FindParent(ObjType As FBEnumerations.ObjectType) As Object
        Return FBFunctions.FindParent(Me, ObjType)
    End Function

    ''' <summary>
    ''' Returns whatever FB_Search returns for the collection, or 0 if a Before handler cancels. If
    ''' FB_Search throws, ItemAfterCollectionSearch is not raised.
    ''' </summary>
    Public Overridable Function Search(Collection As Object) As Long
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeCollectionSearch(Collection, Cancel)
        If Not Cancel Then
            Dim lngReturnValue As Long = 0
            lngReturnValue = FB_Search(Collection)
            RaiseEvent ItemAfterCollectionSearch(Collection)
            Return lngReturnValue
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The order matters here: FB_Save runs first, then a positive result becomes this object's ID,
    ''' then ItemAfterSave fires, then UpdateChildIDs runs. Handlers and child updates therefore
    ''' already see the new ID. A zero or negative result leaves the ID unchanged but still raises
    ''' the After event and still calls UpdateChildIDs.
    ''' </summary>
    Public Overridable Function Save() As Long
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeSave(Me, Cancel)
        If Not Cancel Then
            Dim lngReturnValue As Long = 0
            lngReturnValue = FB_Save(Me)
            If lngReturnValue > 0 Then m_ObjectID = lngReturnValue
            RaiseEvent ItemAfterSave(Me)
            UpdateChildIDs()
            Return lngReturnValue
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The After event fires whether FB_Delete returns True or False, and that Boolean is returned
    ''' to the caller unchanged.
    ''' </summary>
    Public Overridable Function Delete() As Boolean
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeDelete(Me, Cancel)
        If Not Cancel Then
            Dim blnReturnValue As Boolean = False
            blnReturnValue = FB_Delete(Me)
            RaiseEvent ItemAfterDelete(Me)
            Return blnReturnValue
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The Before and After events receive this object, not the object being requested. The type
    ''' and ID are passed straight to FB_GetObject, and its result is returned as is.
    ''' </summary>
    Public Overridable Function GetObject(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeGet(Me, Cancel)
        If Not Cancel Then
            Dim objReturn As Object = Nothing
            objReturn = FB_GetObject(ObjectType, ObjectID)
            RaiseEvent ItemAfterGet(Me)
            Return objReturn
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Like Search, but it takes a typed BaseCollection and raises the search events with Me as the
    ''' argument instead of the collection.
    ''' </summary>
    Public Overridable Function GetCollection(Collection As BaseCollection) As Long
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeCollectionSearch(Me, Cancel)
        If Not Cancel Then
            Dim ReturnValue As Long = 0
            ReturnValue = FB_Search(Collection)
            RaiseEvent ItemAfterCollectionSearch(Me)
            Return ReturnValue
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Shorthand for the four-argument overload with skipLogEntry set to False.
    ''' </summary>
    Public Overridable Function GetByteData(Obj As Object, ByteOffset As Long, ByteCount As Long) As Byte()
        Return GetByteData(Obj, ByteOffset, ByteCount, False)
    End Function
    ''' <summary>
    ''' Null, empty and whitespace-only values all become String.Empty. Any other value is trimmed
    ''' at both ends, so "  ab " becomes "ab".
    ''' </summary>
    Public Overridable Function CleanupString(value As String) As String
        If Not String.IsNullOrWhiteSpace(value) Then
            Return value.Trim
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Reads binary data for Obj through FB_GetObjectData. When a Business ancestor reports that AD
    ''' is enabled, the call is made inside an impersonation context instead of directly.
    ''' </summary>
    Public Overridable Function GetByteData(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()

        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeGetBinaryData(Me, Cancel)
        If Not Cancel Then
            Dim bytReturn As Byte() = Nothing
            Dim oBus As Business.BaseBusiness = Nothing

            Try
                ' Any exception raised while looking for a Business ancestor is swallowed. oBus
                ' then stays Nothing, and the direct call on the Else branch runs.
                oBus = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
            Catch ex As Exception
            End Try

            ' AndAlso ensures IsADEnabled is called only when a Business ancestor was found.
            ' WindowsIdentity.Impersonate(IntPtr.Zero) runs the call under the process identity,
            ' and leaving the Using block restores the previous identity.
            If Not IsNothing(oBus) AndAlso oBus.IsADEnabled() Then
                'Context impersonation will use the currently logged in domain user account to issue the command to the ADSI calls will succeed
                Using Context As System.Security.Principal.WindowsImpersonationContext = System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    'Send Request to server
                    bytReturn = FB_GetObjectData(Obj, ByteOffset, ByteCount, skipLogEntry)
                End Using
            Else
                bytReturn = FB_GetObjectData(Obj, ByteOffset, ByteCount, skipLogEntry)
            End If

            ' This is reached only if FB_GetObjectData returns normally; an exception from it
            ' skips the After event.
            RaiseEvent ItemAfterGetBinaryData(Me)
            Return bytReturn
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The parameter order differs from the delegate's: this method takes (Obj, ByteOffset, Bytes)
    ''' and passes them on as (Obj, Bytes, ByteOffset).
    ''' </summary>
    Public Overridable Function SaveByteData(Obj As Object, ByteOffset As Long, Bytes As Byte()) As Long
        Dim Cancel As Boolean = False
        RaiseEvent ItemBeforeSaveBinaryData(Me, Cancel)
        If Not Cancel Then
            Dim returnValue As Long = FB_SaveObjectData(Obj, Bytes, ByteOffset)
            RaiseEvent ItemAfterSaveBinaryData(Me)
            Return returnValue
        Else
            ' In a Long function, Nothing converts to 0, so a cancelled save returns 0.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Both Serialize overloads hand this object to FBFunctions. TreeBackup_Int also uses the
    ''' byte-array form as the starting XML for each node.
    ''' </summary>
    Public Overridable Function Serialize() As Byte()
        Return FBFunctions.Serialize(Me)
    End Function

    Public Overridable Function Serialize(FileName As String) As Boolean
        Return FBFunctions.Serialize(Me, FileName)
    End Function
    ''' <summary>
    ''' With no filter arguments, TreeBackup includes only collections that are neither data nor
    ''' transactional, and always leaves out ExtendedProperties.
    ''' </summary>
    Public Sub TreeBackup(FileName As String)
        Dim xmlDoc As Xml.XmlDocument = TreeBackup_Int(FBEnumerations.TriState.False, FBEnumerations.TriState.False, True)
        xmlDoc.Save(FileName)
    End Sub
    Public Sub TreeBackup(FileName As String, IsData As FBEnumerations.TriState, IsTransactional As FBEnumerations.TriState)
        Dim xmlDoc As Xml.XmlDocument = TreeBackup_Int(IsData, IsTransactional, True)
        xmlDoc.Save(FileName)
    End Sub
    Public Function TreeBackup() As String
        Dim xmlDoc As Xml.XmlDocument = TreeBackup_Int(FBEnumerations.TriState.False, FBEnumerations.TriState.False, True)
        Return xmlDoc.OuterXml
    End Function
    Public Function TreeBackup(IsData As FBEnumerations.TriState, IsTransactional As FBEnumerations.TriState) As String
        Dim xmlDoc As Xml.XmlDocument = TreeBackup_Int(IsData, IsTransactional, True)
        Return xmlDoc.OuterXml
    End Function
    Public Function TreeBackup(IsData As FBEnumerations.TriState, IsTransactional As FBEnumerations.TriState, ExcludeExtendedProperties As Boolean) As String
        Dim xmlDoc As Xml.XmlDocument = TreeBackup_Int(IsData, IsTransactional, ExcludeExtendedProperties)
        Return xmlDoc.OuterXml
    End Function
    'This is the real TreeBackup process
    Private Function TreeBackup_Int(IsData As FBEnumerations.TriState, IsTransactional As FBEnumerations.TriState, ExcludeExtendedProperties As Boolean) As Xml.XmlDocument
        ' Builds the XML for this object from its own serialized form. It then appends one element
        ' per qualifying collection property, and inside that element one child element per item,
        ' which it builds by calling this method on the item.
        Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument
        Dim xmlChild As Xml.XmlDocument
        Dim byTree() As Byte
        Dim Col As BaseCollection
        byTree = FBFunctions.Serialize(Me)
        ' The serialized bytes are decoded as ASCII, so any byte above 127 becomes '?' before the
        ' XML is parsed.
        xmlDoc.LoadXml(System.Text.Encoding.ASCII.GetString(byTree))

        For Each pItem In Me.GetType.GetProperties
            ' Only properties whose type derives directly from BaseCollection are included. A
            ' collection type derived from a subclass of BaseCollection is skipped, and so are its
            ' items.
            If pItem.PropertyType.BaseType Is GetType(BaseCollection) Then
                Col = pItem.GetValue(Me, Nothing)
                ' ExtendedProperties is skipped only when ExcludeExtendedProperties is True;
                ' otherwise it goes through the same filters as any other collection.
                If pItem.Name = "ExtendedProperties" And ExcludeExtendedProperties Then
                    Continue For
                End If
                ' Each TriState acts as an independent filter. For example, IsData=True with
                ' IsTransactional=DontCare includes every collection whose IsData is True,
                ' whatever its IsTransactional value, and DontCare on both includes every
                ' collection.
                If (IsData = FBEnumerations.TriState.DontCare Or
                            (IsData = FBEnumerations.TriState.True And Col.IsData) Or
                            (IsData = FBEnumerations.TriState.False And Not Col.IsData)) And
                            (IsTransactional = FBEnumerations.TriState.DontCare Or
                            (IsTransactional = FBEnumerations.TriState.True And Col.IsTransactional) Or
                            (IsTransactional = FBEnumerations.TriState.False And Not Col.IsTransactional)) Then

                    ' The wrapper element takes the property's name and is appended under the root
                    ' element of this object's XML.
                    Dim elem As Xml.XmlElement = xmlDoc.CreateElement(pItem.Name)
                    xmlDoc.DocumentElement.AppendChild(elem)

                    ' The same filter values are passed down, so the whole subtree is filtered by
                    ' the same rules.
                    For Each itm As Base In Col
                        xmlChild = itm.TreeBackup_Int(IsData, IsTransactional, ExcludeExtendedProperties)
                        ' The element is named by the item's full type name with "JalneVan."
                        ' removed, so JalneVan.Document becomes <Document>.
                        Dim element2 As Xml.XmlElement = xmlDoc.CreateElement(itm.GetType.ToString.Replace("JalneVan.", String.Empty))
                        ' The code takes the content of ChildNodes(1), the second top-level node
                        ' of the item's document, and so relies on the item's root element being
                        ' at that index; the element name is replaced as the comment above
                        ' describes.
                        element2.InnerXml = xmlChild.ChildNodes(1).InnerXml
                        elem.AppendChild(element2)
                    Next

                End If
            End If
        Next
        Return xmlDoc
    End Function

    'triverses the entire object tree and sets all the object id values to 0.
    'Dont call this unless you want to reset all of the ID's
    Public Sub TreeZeroIDs()
        'reset my id to 0
        ID = 0
        ' Sets this object's ID to 0 and recurses into the items of every collection property
        ' derived directly from BaseCollection. Items in the four report-structure collection
        ' types below keep their IDs.
        Dim Col As BaseCollection
        For Each pItem In Me.GetType.GetProperties
            If pItem.PropertyType.BaseType Is GetType(BaseCollection) Then
                Col = pItem.GetValue(Me, Nothing)
                If Not TypeOf (Col) Is FormsReportStructureCollection _
                    AndAlso Not TypeOf (Col) Is FormsReportStructureItemCollection _
                    AndAlso Not TypeOf (Col) Is VisualReportCollection _
                    AndAlso Not TypeOf (Col) Is FormsReportStructureConfigCollection Then

                    For Each itm As Base In Col
                        itm.TreeZeroIDs()
                    Next

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Formats InVal according to InMask. Named formats are matched case-insensitively, and
    ''' anything else is treated as a template. An empty InVal always returns an empty string.
    ''' </summary>
    Public Overridable Function MaskField(InVal As String, InMask As String) As String
        'returns a masked value, masks are:
        '#      =    any single character/alphanumeric
        '0      =    input required
        '$ or $. =   special formatting for currency amount
        'MM/DD/YY or DD/MM/YY or MM/DD/YYYY or DD/MM/YYYY/ or MM-DD-YY, etc = special formatting for dates
        'any other specific character will be used as template data

        Dim lngCounter, lngCoinCounter As Long
        Dim strChar As String = String.Empty
        Dim strReturn As String = String.Empty
        Dim intInputCount As Integer = 0
        Dim strTmp As String = String.Empty
        Dim strFormat As String = String.Empty

        'sanity
        If InVal = String.Empty Then
            Return String.Empty
        End If

        ' Because of UCase, "mm/dd/yy" selects the same branch as "MM/DD/YY". In every date
        ' branch, a value that IsDate rejects is returned unchanged. Right("00" & n, 2) pads a
        ' month of 3 to "03", and Right(year, 2) keeps the last two digits of the year.
        Select Case UCase(InMask)
            Case "MM/DD/YY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("m", InVal), 2) & "/" & Right("00" & DatePart("d", InVal), 2) & "/" & Right(DatePart("yyyy", InVal), 2)
                Else
                    strReturn = InVal
                End If

            Case "MM/DD/YYYY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("m", InVal), 2) & "/" & Right("00" & DatePart("d", InVal), 2) & "/" & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            Case "MM-DD-YY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("m", InVal), 2) & "-" & Right("00" & DatePart("d", InVal), 2) & "-" & Right(DatePart("yyyy", InVal), 2)
                Else
                    strReturn = InVal
                End If

            Case "MM-DD-YYYY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("m", InVal), 2) & "-" & Right("00" & DatePart("d", InVal), 2) & "-" & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            ' The MON and MONTH forms use MonthName (abbreviated or full) and leave the day
            ' unpadded, so day 7 stays "7".
            Case "MON DD, YYYY"
                If IsDate(InVal) Then
                    strReturn = MonthName(DatePart("m", InVal), True) & " " & DatePart("d", InVal) & ", " & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            Case "MON DD, YY"
                If IsDate(InVal) Then
                    strReturn = MonthName(DatePart("m", InVal), True) & " " & DatePart("d", InVal) & ", " & Right(DatePart("yyyy", InVal), 2)
                Else
                    strReturn = InVal
                End If

            Case "MONTH DD, YYYY"
                If IsDate(InVal) Then
                    strReturn = MonthName(DatePart("m", InVal), False) & " " & DatePart("d", InVal) & ", " & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            Case "DD/MM/YY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("d", InVal), 2) & "/" & Right("00" & DatePart("m", InVal), 2) & "/" & Right(DatePart("yyyy", InVal), 2)
                Else
                    strReturn = InVal
                End If

            Case "DD/MM/YYYY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("d", InVal), 2) & "/" & Right("00" & DatePart("m", InVal), 2) & "/" & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            Case "DD-MM-YY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("d", InVal), 2) & "-" & Right("00" & DatePart("m", InVal), 2) & "-" & Right(DatePart("yyyy", InVal), 2)
                Else
                    strReturn = InVal
                End If

            Case "DD-MM-YYYY"
                If IsDate(InVal) Then
                    strReturn = Right("00" & DatePart("d", InVal), 2) & "-" & Right("00" & DatePart("m", InVal), 2) & "-" & DatePart("yyyy", InVal)
                Else
                    strReturn = InVal
                End If

            ' Drops any fractional part, then walks the digits from right to left, adding a comma
            ' after every third one. For example, "1234567.89" becomes "$1,234,567". Non-numeric
            ' input is returned unchanged.
            Case "$"
                strReturn = String.Empty
                lngCoinCounter = 0
                If IsNumeric(InVal) Then
                    If InStr(InVal, ".") > 0 Then
                        InVal = Left(InVal, (InStr(InVal, ".") - 1))
                    End If
                    For lngCounter = Len(InVal) To 1 Step -1
                        lngCoinCounter += 1
                        strReturn = Mid(InVal, lngCounter, 1) & strReturn
                        If lngCounter = 1 Then
                            Exit For
                        ElseIf lngCoinCounter Mod 3 = 0 AndAlso Not (lngCounter = 2 AndAlso Left(InVal, 1) = "-") Then
                            strReturn = "," & strReturn
                        End If
                    Next
                    strReturn = "$" & strReturn
                Else
                    strReturn = InVal
                End If

            ' lngCoinCounter stays at -1 while the fractional digits are read, and becomes 0 at
            ' the decimal point. After that it counts whole-number digits so commas can be
            ' inserted. Input with no decimal point gets ".00" added first.
            Case "$."
                strReturn = String.Empty
                lngCoinCounter = -1
                If IsNumeric(InVal) Then
                    If InStr(InVal, ".") = 0 Then
                        InVal = InVal & ".00"
                    End If
                    For lngCounter = Len(InVal) To 1 Step -1
                        If Mid(InVal, lngCounter, 1) = "." Then
                            lngCoinCounter = 0
                            ' At the decimal point, the fraction collected so far is padded or cut
                            ' to two digits. For example, "1234.5" gives ".50" and then
                            ' "$1,234.50", and "1.234" gives "$1.23".
                            strReturn = Left(strReturn & "00", 2)
                        Else
                            If lngCoinCounter >= 0 Then
                                lngCoinCounter += 1
                            End If
                        End If
                        strReturn = Mid(InVal, lngCounter, 1) & strReturn
                        If lngCounter = 1 Then
                            Exit For
                        ElseIf lngCoinCounter <> 0 And lngCoinCounter Mod 3 = 0 AndAlso Not (lngCounter = 2 AndAlso Left(InVal, 1) = "-") Then
                            strReturn = "," & strReturn
                        End If
                    Next
                    strReturn = "$" & strReturn
                Else
                    strReturn = InVal
                End If

            Case Else
                'must be a template mask
                If Left(InMask & " ", 1) = "^" Then
                    strFormat = Mid(InMask, 2)
                    If Len(InVal) >= Len(strFormat) Then
                        Return InVal
                    End If
                    strReturn = InVal
                    For lngCounter = Len(InVal) + 1 To Len(strFormat)
                        strChar = Mid(strFormat, lngCounter, 1)
                        strReturn = strReturn & strChar
                    Next
                Else
                    ' Template masks fill from the right. Input whose length is at least the
                    ' mask's length is returned unchanged, so a mask is only applied to shorter
                    ' input.
                    If Len(InVal) >= Len(InMask) Then
                        Return InVal
                    End If
                    InMask = InMask & String.Empty
                    ' Walks the mask from right to left and takes input characters from the right.
                    ' For example, "##-###" with "12345" gives "12-345". Literal mask characters
                    ' are copied as they are and use up no input.
                    For lngCounter = Len(InMask) To 1 Step -1
                        strChar = Mid(InMask, lngCounter, 1)
                        If strChar = "0" Then
                            intInputCount += 1
                            If intInputCount <= Len(InVal) Then
                                strTmp = Mid(InVal, Len(InVal) - intInputCount + 1, 1)
                                strReturn = strTmp & strReturn
                            Else
                                ' When the input runs out, a '0' position is filled with the digit
                                ' 0. For example, mask "0000" with "12" gives "0012", whereas a
                                ' '#' position is simply left empty.
                                strReturn = strChar & strReturn
                            End If
                        ElseIf strChar = "#" Then
                            intInputCount += 1
                            If intInputCount <= Len(InVal) Then
                                strTmp = Mid(InVal, Len(InVal) - intInputCount + 1, 1)
                                strReturn = strTmp & strReturn
                            End If
                        ElseIf strChar = "X" Then
                            intInputCount += 1
                            If intInputCount <= Len(InVal) Then
                                strTmp = "X"
                                strReturn = strTmp & strReturn
                            End If
                        Else
                            strReturn = strChar & strReturn
                        End If
                    Next
                    ' If the mask has fewer input positions than the input has characters, the
                    ' unused leading input characters are put in front. For example, mask "--#"
                    ' with "12" gives "1--2".
                    If intInputCount < Len(InVal) Then
                        strReturn = Left(InVal, (Len(InVal) - intInputCount)) & strReturn
                    End If
                End If
        End Select

        Return strReturn

    End Function

    ''' <summary>
    ''' Reverses a template mask. A '#' position keeps its character, a '0' position drops zeros
    ''' until the first non-zero character, and every other mask character, including 'X', is
    ''' dropped. For example, mask "00-##" with "05-7A" gives "57A".
    ''' </summary>
    Friend Overridable Function UnMaskField(InVal As String, InMask As String) As String

        Dim lngCounter As Long
        Dim strInChr, strmaskChr As String
        Dim strReturn As String = String.Empty
        Dim blnNonZero As Boolean = False

        ' If the input and mask lengths differ, the input is returned unchanged; adding
        ' String.Empty turns a Nothing argument into a zero-length string.
        If Len(InVal + String.Empty) <> Len(InMask + String.Empty) Then
            Return InVal
        End If

        For lngCounter = 1 To Len(InMask + String.Empty)
            If lngCounter > Len(InVal + String.Empty) Then
                Exit For
            End If
            strmaskChr = Mid(InMask + String.Empty, lngCounter, 1)
            strInChr = Mid(InVal + String.Empty, lngCounter, 1)

            If strmaskChr = "#" Then
                strReturn = strReturn & strInChr
            ElseIf strmaskChr = "0" Then
                If blnNonZero Or strInChr <> "0" Then
                    strReturn = strReturn & strInChr
                    blnNonZero = True
                End If
            End If

        Next

        Return strReturn

    End Function

    ''' <summary>
    ''' Makes a deep copy by serializing this object with XmlSerializer and deserializing it as the
    ''' same runtime type. Only public read/write members survive the round-trip, so the Friend
    ''' delegate fields are not set on the copy.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Dim AllowToMemory As Boolean = True
        Dim cloned As Base = Nothing
        Dim ser As New Xml.Serialization.XmlSerializer(Me.GetType)
        Dim stream As IO.Stream = Nothing
        Dim Settings As New Xml.XmlReaderSettings
        Dim reader As Xml.XmlReader
        Dim FileName As String = String.Empty

        Try
            ' Only a Document with BinaryData longer than m_MemoryStreamThreashold is routed
            ' through a temporary file; every other object is serialized to memory.
            If TypeOf (Me) Is JalneVan.Document Then
                If DirectCast(Me, JalneVan.Document).BinaryData IsNot Nothing AndAlso DirectCast(Me, JalneVan.Document).BinaryData.Length > m_MemoryStreamThreashold Then
                    AllowToMemory = False
                End If
            End If

            If AllowToMemory Then
                stream = New IO.MemoryStream
                ser.Serialize(stream, Me)
            Else
                FileName = IO.Path.GetTempFileName
                stream = IO.File.Create(FileName)
                ser.Serialize(stream, Me)
                stream.Flush()
                stream.Close()
                ' The temporary file is closed after writing and then reopened, so that reading
                ' starts from a freshly opened stream.
                stream = IO.File.Open(FileName, IO.FileMode.Open)
            End If

            stream.Position = 0
            ' With CloseInput set, the reader closes the stream when it is disposed; the Finally
            ' block also closes it, which covers failures before or during reading.
            Settings.CloseInput = True
            Settings.IgnoreWhitespace = True
            reader = Xml.XmlReader.Create(stream, Settings)
            cloned = CType(ser.Deserialize(reader), Base)
        Catch ex As Exception
            Throw
        Finally
            ' This runs on both success and failure: the stream is closed and any temporary file
            ' is deleted, so a failed clone leaves no file behind.
            If stream IsNot Nothing Then stream.Close()
            If FileName.Length > 0 Then
                If IO.File.Exists(FileName) Then
                    IO.File.Delete(FileName)
                End If
            End If
            stream = Nothing
        End Try

        Return cloned

    End Function

    ''' <summary>
    ''' The comparison is done by FBFunctions.Compare, with this object as the first argument.
    ''' </summary>
    Public Overridable Function Compare(Obj As Object) As Boolean
        Return FBFunctions.Compare(Me, Obj)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' When disposing is True, this disposes ExtendedProperties, clears the references and empties
    ''' every delegate field. After that, Save, Delete, Search and the other delegate-based
    ''' operations have no target to call.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.ExtendedProperties.Dispose()
                Me.m_PrivateTag = Nothing
                Me.m_Parent = Nothing
                Me.ExtendedProperties = Nothing
                ' Delegate.RemoveAll(x, x) removes every entry of x from itself, which leaves
                ' Nothing in the field.
                Me.FB_Delete = DirectCast([Delegate].RemoveAll(Me.FB_Delete, Me.FB_Delete), FB_DeleteInternal)
                Me.FB_Save = DirectCast([Delegate].RemoveAll(Me.FB_Save, Me.FB_Save), FB_SaveInternal)
                Me.FB_GetObject = DirectCast([Delegate].RemoveAll(Me.FB_GetObject, Me.FB_GetObject), FB_GetObjectInternal)
                Me.FB_GetObjectData = DirectCast([Delegate].RemoveAll(Me.FB_GetObjectData, Me.FB_GetObjectData), FB_GetObjectDataInternal)
                Me.FB_Search = DirectCast([Delegate].RemoveAll(Me.FB_Search, Me.FB_Search), FB_SearchInternal)
                Me.FB_Sync = DirectCast([Delegate].RemoveAll(Me.FB_Sync, Me.FB_Sync), FB_SyncInternal)
                Me.FB_SaveObjectData = DirectCast([Delegate].RemoveAll(Me.FB_SaveObjectData, Me.FB_SaveObjectData), FB_SaveObjectDataInternal)
            End If
        End If
        ' The flag is set even when disposing is False, so a second call does nothing.
        Me.disposedValue = True
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Collection Management Functions "
    ''' <summary>
    ''' Points each of the collection's delegates at this object's forwarding handlers. Requests
    ''' from the collection's items then go through this object's own delegates, and so on up the
    ''' chain of owners.
    ''' </summary>
    Public Overridable Sub WireCollection(Coll As BaseCollection)
        Coll.FB_SaveObjectData = AddressOf FB_SaveObjectDataToParent
        Coll.FB_GetObjectData = AddressOf FB_GetObjectDataFromParent
        Coll.FB_GetObject = AddressOf FB_GetObjectFromParent
        Coll.FB_Save = AddressOf FB_SaveToParent
        Coll.FB_Delete = AddressOf FB_DeleteFromParent
        Coll.FB_Sync = AddressOf FB_SyncToParent
        Coll.FB_Search = AddressOf FB_SearchFromParent

        ' The collection's parent is set before WireChildren runs, so the parent is already
        ' assigned while the children are being wired.
        Coll.m_Parent = Me
        Coll.WireChildren()
    End Sub

    ''' <summary>
    ''' Derived classes can override this to wire their own collections as well; this base version
    ''' wires only ExtendedProperties.
    ''' </summary>
    Friend Overridable Sub WireCollections()
        WireCollection(ExtendedProperties)
        ' Removing the handler before adding it means repeated calls leave exactly one ItemAdded
        ' subscription.
        RemoveHandler ExtendedProperties.ItemAdded, AddressOf Items_ItemAdded
        AddHandler ExtendedProperties.ItemAdded, AddressOf Items_ItemAdded
    End Sub

    'soon to be depreciated.
    Protected Sub BatchCommand(ChildType As FBEnumerations.ObjectType, SyncAction As FBEnumerations.BatchSyncType, ObjectIDs As ArrayList)
        ' Builds a single BatchSync command naming this object as the parent and the given child
        ' type, action and IDs, and sends it through the Business ancestor. Without a Business
        ' ancestor it does nothing.
        Dim oBusiness As Business.BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)

        If oBusiness IsNot Nothing Then
            Dim BatchObject As New JalneVan.Commands.BatchSync

            BatchObject.ParentType = ObjectType
            BatchObject.ParentID = ID

            BatchObject.SyncAction = SyncAction
            BatchObject.ChildType = ChildType

            ' The IDs are copied one by one into ChildIDs, and each element of the ArrayList is
            ' converted to Long.
            For Each ID As Long In ObjectIDs
                BatchObject.ChildIDs.Add(ID)
            Next

            Dim Command As New JalneVan.Commands.Command
            Command.CommandType = JalneVan.Commands.CommandType.BatchSync
            Command.Collection = BatchObject

            Dim Commands As New Commands.CommandCollection
            Commands.Add(Command)

            ' The command is wrapped in a one-item CommandCollection because ExecuteCommands takes
            ' a collection.
            oBusiness.ExecuteCommands(Commands)
        End If

    End Sub

#End Region

#Region " Abstract "
    ''' <summary>
    ''' Save calls this after storing a newly returned ID, so implementations can pass the new ID
    ''' down to child objects.
    ''' </summary>
    Public MustOverride Sub UpdateChildIDs()
#End Region

#Region " Collection Events "

    ''' <summary>
    ''' Stamps each added ExtendedProperty with this object's type and its ID at the moment of the
    ''' add. A property added before this object has an ID therefore gets the ID this object had at
    ''' that moment.
    ''' </summary>
    Private Sub Items_ItemAdded(NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is ExtendedProperty Then
            CType(NewObject, ExtendedProperty).OwnerID = Me.m_ObjectID
            CType(NewObject, ExtendedProperty).OwnerType = Me.ObjectType
        End If
    End Sub

#End Region

#Region " FB_Function Handlers "
    ''' <summary>
    ''' Forwards a child's save to this object's own FB_Save. On a positive ID, it resets the
    ''' child's sync flag through the field, so ItemSyncStateChange is not raised for that change.
    ''' </summary>
    Friend Function FB_SaveToParent(Sender As Object) As Long
        Dim lngReturnID As Long
        lngReturnID = FB_Save(Sender)
        If lngReturnID > 0 Then
            Dim savedItem As Base = TryCast(Sender, Base)
            If savedItem IsNot Nothing Then savedItem.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
        End If
        Return lngReturnID
    End Function

    ''' <summary>
    ''' This and the handlers below simply forward to this object's matching delegate. This is how
    ''' WireCollection makes a collection use whatever its owner is wired to.
    ''' </summary>
    Friend Function FB_DeleteFromParent(Sender As Object) As Boolean
        Return FB_Delete(Sender)
    End Function

    Friend Function FB_SearchFromParent(Collection As Object) As Long
        Return FB_Search(Collection)
    End Function

    Friend Function FB_SyncToParent(Collection As BaseCollection, ParentObject As Object, SyncType As FBEnumerations.SyncType) As Boolean
        Return FB_Sync(Collection, ParentObject, SyncType)
    End Function

    Friend Function FB_GetObjectFromParent(ObjectType As FBEnumerations.ObjectType, ObjectID As Long) As Object
        Return FB_GetObject(ObjectType, ObjectID)
    End Function

    ''' <summary>
    ''' Shorthand that passes skipLogEntry as False.
    ''' </summary>
    Friend Function FB_GetObjectDataFromParent(Obj As Object, ByteOffset As Long, ByteCount As Long) As Byte()
        Return FB_GetObjectDataFromParent(Obj, ByteOffset, ByteCount, False)
    End Function

    Friend Function FB_GetObjectDataFromParent(Obj As Object, ByteOffset As Long, ByteCount As Long, skipLogEntry As Boolean) As Byte()
        Return FB_GetObjectData(Obj, ByteOffset, ByteCount, skipLogEntry)
    End Function

    ''' <summary>
    ''' The arguments are passed in the delegate's own order (Obj, Bytes, ByteOffset).
    ''' </summary>
    Friend Function FB_SaveObjectDataToParent(Obj As Object, Bytes() As Byte, ByteOffset As Long) As Long
        Return FB_SaveObjectData(Obj, Bytes, ByteOffset)
    End Function
#End Region

End Class
