' Keeps overlay records (font, offset and page-size settings plus binary content) as Base-derived
' business objects, along with a typed collection that holds them. OverlayCollection reads rows
' from a DataSet's first table into Overlay objects. It lets ItemAdded handlers veto each
' addition, and it scopes Fill to the parent Project's ID. Each Overlay tracks edits through
' setters that move its sync flag from NoChange to Edit, and Populate resets the flag to NoChange
' once loading is done. Overlay content moves between database, disk and URL, and GetBITMAP turns
' it into a Bitmap, either by decoding a raster image or by rendering an oovl overlay and its
' companion JPEG through AdvancedOverlay.
Imports JalneVan.Business
''' <summary>
''' Accepts only Overlay items, and each insertion raises ItemAdded first and marks the collection's
''' dataset dirty only when it goes through.
''' </summary>
<Serializable()> Public Class OverlayCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Handlers receive the candidate item and may set Cancel to True to keep it out of the list;
    ''' Add, AddNew and, through Add, Populate all honour it.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Query filter used by Fill, which stamps its ProjectID before filling and may replace the
    ''' whole filter afterwards.
    ''' </summary>
    Private m_Filter As New Filter.OverlayFilter

    Public Property Filter() As Filter.OverlayFilter
        Get
            Return (m_Filter)
        End Get
        Set(ByVal Value As Filter.OverlayFilter)
            m_Filter = Value
        End Set
    End Property
    Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always rewires the child to this collection.
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Rewire False adds the item without calling WireChild; the item is still listed and the
    ''' collection still marked dirty.
    ''' </summary>
    Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        ' The type check runs before the event, so a non-Overlay object throws without any handler
        ' seeing it.
        If TypeOf NewItem Is Overlay Then
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Cancel = False Then
                If Rewire = True Then
                    WireChild(NewItem)
                End If

                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If


    End Sub

    ''' <summary>
    ''' Unlike Add, this returns Nothing when a handler cancels, so callers must check the result
    ''' before using it.
    ''' </summary>
    Function AddNew() As Overlay
        Dim Cancel As Boolean = False
        Dim NewItem As New Overlay
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Cancel = False Then
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' An index past the end returns Nothing rather than throwing; with 3 items, Item(3) is
    ''' Nothing.
    ''' </summary>
    Default ReadOnly Property Item(index As Integer) As Overlay
        Get
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), Overlay)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the number of rows read from the first table, or -1 when ds is Nothing.
    ''' </summary>
    Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
        If ds Is Nothing Then Return -1

        ' i counts rows, not items kept: with 3 rows and one add cancelled by a handler, the
        ' result is 3 while only 2 overlays are in the list.
        Dim i As Long = 0
        Dim row As DataRow
        For Each row In ds.Tables(0).Rows
            i += 1
            Dim newOverlay As New Overlay
            ' The overlay is added before its fields are set, so ItemAdded handlers see it still
            ' holding the constructor defaults.
            Add(newOverlay)
            With newOverlay
                Try
                    ' A column that IsValidColumn rejects leaves that property at its default, so
                    ' result sets carrying only some of these columns still load.
                    If FBFunctions.IsValidColumn(row, "ProjectID") = True Then .ProjectID = row.Item("ProjectID")
                    If FBFunctions.IsValidColumn(row, "OverlayID") = True Then .OverlayID = row.Item("OverlayID")
                    If FBFunctions.IsValidColumn(row, "Name") = True Then .Name = row.Item("Name")
                    If FBFunctions.IsValidColumn(row, "PageNumber") = True Then .PageNumber = row.Item("PageNumber")
                    If FBFunctions.IsValidColumn(row, "FontName") = True Then .FontName = row.Item("FontName")
                    If FBFunctions.IsValidColumn(row, "FontSize") = True Then .FontSize = row.Item("FontSize")
                    If FBFunctions.IsValidColumn(row, "OffsetTop") = True Then .OffsetTop = row.Item("OffsetTop")
                    If FBFunctions.IsValidColumn(row, "OffsetLeft") = True Then .OffsetLeft = row.Item("OffsetLeft")
                    If FBFunctions.IsValidColumn(row, "LinePadding") = True Then .OffsetLeft = row.Item("LinePadding")
                    If FBFunctions.IsValidColumn(row, "PageWidth") = True Then .PageWidth = row.Item("PageWidth")
                    If FBFunctions.IsValidColumn(row, "PageHeight") = True Then .PageHeight = row.Item("PageHeight")
                    If FBFunctions.IsValidColumn(row, "Extension") = True Then .Extension = row.Item("Extension")
                    If FBFunctions.IsValidColumn(row, "Kerning") = True Then .kerning = row.Item("Kerning")
                    If FBFunctions.IsValidColumn(row, "Leading") = True Then .Leading = row.Item("Leading")
                    If FBFunctions.IsValidColumn(row, "Divider") = True Then .Divider = row.Item("Divider")
                    If FBFunctions.IsValidColumn(row, "Mode") = True Then .Mode = row.Item("Mode")
                    If FBFunctions.IsValidColumn(row, "FontStyle") = True Then .FontStyle = row.Item("FontStyle")
                    ' The setters above can switch the sync flag to Edit; setting it here, after
                    ' all of them, leaves each loaded overlay marked as unchanged.
                    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
                Catch ex As Exception

                End Try
            End With
        Next
        MyBase.Populate(ds)
        Return i
    End Function

    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when no overlay has that ID.
    ''' </summary>
    Function FindOverlay(OverlayID As Long) As Overlay
        Dim o As Overlay
        For Each o In Me
            If o.OverlayID = OverlayID Then
                Return o
            End If
        Next
        Return Nothing
    End Function
    Function FindOverlay(Name As String) As Overlay
        Dim o As Overlay
        For Each o In Me
            ' The match ignores case and surrounding spaces, so " cover " finds an overlay named
            ' "COVER".
            If o.Name.ToUpper.Trim = Name.ToUpper.Trim Then
                Return o
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Divider (ignoring case and surrounding spaces) and page number must both match; the first
    ''' such overlay wins.
    ''' </summary>
    Function FindOverlay(Divider As String, PageNumber As Long) As Overlay
        Dim o As Overlay
        For Each o In Me
            If o.Divider.ToUpper.Trim = Divider.ToUpper.Trim Then
                If o.PageNumber = PageNumber Then

                    Return o
                End If
            End If
        Next
        Return Nothing
    End Function

    Overloads Sub Sort()
        ' The default order groups by divider first, then by page number within each divider.
        Sort("Divider,PageNumber")
    End Sub
    Public Overrides Function Fill() As Long

        'Sets the parent ProjectID
        Dim parentObject = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only a Project parent supplies the ProjectID; with any other parent the filter keeps
        ' whatever ProjectID it already held.
        If TypeOf parentObject Is Project Then
            Dim tmp As Project = parentObject
            m_Filter.ProjectID = tmp.m_ObjectID
        End If


        Dim retVal = MyBase.Fill
        ' With ClearOnFill set, the filter is replaced by a fresh one after this fill, so its
        ' criteria do not carry over to the next Fill.
        If Me.Filter.ClearOnFill = True Then Me.Filter = New Filter.OverlayFilter
        Return retVal
    End Function


    Public Sub New()
        ' Type codes that the base classes use to identify this collection and its children.
        m_ObjectType = FBEnumerations.ObjectType.OverlayCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Overlay
    End Sub

End Class
<Serializable()> Public Class Overlay
    Inherits Base

    ''' <summary>
    ''' Defaults that hold until a setter or Populate supplies values: Courier New at size 10, an
    ''' 8.5 by 11 page, zero offsets, and the jpg extension.
    ''' </summary>
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_PageNumber As Long = 0
    Private m_FontName As String = "Courier New"
    Private m_FontSize As Int32 = 10
    Private m_OffsetTop As Single = 0
    Private m_OffsetLeft As Single = 0
    Private m_PageWidth As Single = 8.5
    Private m_PageHeight As Single = 11
    Private m_Extension As String = "jpg"
    Private m_Kerning As Int32 = 0
    Private m_Leading As Int32 = 0
    Private m_Divider As String = String.Empty
    ''' <summary>
    ''' Main content of the overlay; SaveToDisk falls back to DefinitionData when this is Nothing.
    ''' </summary>
    Private m_BinaryData As Byte()
    Private m_Mode As Int32
    Private m_FontStyle As String = String.Empty

    'The below are not database fields
    Private m_ImageData As Byte()
    Private m_DefinitionData As Byte()
    ''' <summary>
    ''' Transient flag that is raised only while FetchImageData runs; its setter leaves the sync
    ''' flag alone.
    ''' </summary>
    Private m_GetImageData As Boolean = False

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            ' Only a NoChange object moves to Edit; any other sync state is left as it is, so an
            ' edit never overwrites a pending state other than NoChange.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProjectID = Value
        End Set
    End Property
    Public Property OverlayID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            ' Name passes through CleanupString, unlike the other string setters, so the stored
            ' name may differ from the value given.
            m_Name = CleanupString(Value)
        End Set
    End Property
    Public Property PageNumber() As Long
        Get
            Return m_PageNumber
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PageNumber = Value
        End Set
    End Property
    Public Property FontName() As String
        Get
            Return m_FontName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FontName = Value
        End Set
    End Property
    Public Property FontSize() As Int32
        Get
            Return m_FontSize
        End Get
        Set(value As Int32)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FontSize = value
        End Set
    End Property
    Public Property OffsetTop() As Single
        Get
            Return m_OffsetTop
        End Get
        Set(value As Single)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_OffsetTop = value
        End Set
    End Property
    Public Property OffsetLeft() As Single
        Get
            Return m_OffsetLeft
        End Get
        Set(value As Single)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_OffsetLeft = value
        End Set
    End Property
    Public Property PageWidth() As Single
        Get
            Return m_PageWidth
        End Get
        Set(value As Single)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PageWidth = value
        End Set
    End Property
    Public Property PageHeight() As Single
        Get
            Return m_PageHeight
        End Get
        Set(value As Single)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_PageHeight = value
        End Set
    End Property
    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Extension = value
        End Set
    End Property
    Public Property kerning() As Int32
        Get
            Return m_Kerning
        End Get
        Set(value As Int32)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Kerning = value
        End Set
    End Property
    Public Property Leading() As Int32
        Get
            Return m_Leading
        End Get
        Set(value As Int32)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Leading = value
        End Set
    End Property
    Public Property Divider() As String
        Get
            Return m_Divider
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Divider = Value
        End Set
    End Property
    Public Property BinaryData() As Byte()
        Get
            Return m_BinaryData
        End Get
        Set(ByVal Value() As Byte)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_BinaryData = Value
        End Set
    End Property
    Public Property ImageData() As Byte()
        Get
            Return m_ImageData
        End Get
        Set(ByVal Value() As Byte)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ImageData = Value
        End Set
    End Property
    Public Property DefinitionData() As Byte()
        Get
            Return m_DefinitionData
        End Get
        Set(ByVal Value() As Byte)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_DefinitionData = Value
        End Set
    End Property
    Public Property GetImageData As Boolean
        Get
            Return m_GetImageData
        End Get
        Set(ByVal Value As Boolean)
            m_GetImageData = Value
        End Set
    End Property
    Public Property Mode() As Int32
        Get
            Return m_Mode
        End Get
        Set(ByVal Value As Int32)
            m_Mode = Value
        End Set
    End Property
    Public Property FontStyle As String
        Get
            Return m_FontStyle
        End Get
        Set(value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_FontStyle = value
        End Set
    End Property


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Every constructor sets the type code and wires collections; the named forms write m_Name and
    ''' m_PageNumber directly, which skips CleanupString and the sync-flag change done by the
    ''' setters.
    ''' </summary>
    Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Overlay
        WireCollections()
    End Sub

    Sub New(Name As String)
        m_ObjectType = FBEnumerations.ObjectType.Overlay
        m_Name = Name
        WireCollections()
    End Sub

    Sub New(Name As String, PageNumber As Long)
        m_ObjectType = FBEnumerations.ObjectType.Overlay
        m_Name = Name
        m_PageNumber = PageNumber
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        Return m_Name
    End Function

    ''' <summary>
    ''' Reloads content from storage: BinaryData always, and ImageData as well when Extension is
    ''' oovl in any case. It returns True or throws Document_Load_Error.
    ''' </summary>
    Public Function PopulateOverlay() As Boolean
        ' Array.Clear zeroes the old buffer in place before it is replaced, so any other reference
        ' still holding that array sees zeros afterwards.
        If BinaryData IsNot Nothing Then Array.Clear(BinaryData, 0, BinaryData.Length)
        Try
            ' Writing the field directly means this reload does not mark the overlay edited,
            ' unlike assigning through the BinaryData setter.
            m_BinaryData = GetByteData(Me, 0, 0)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
        End Try
        If Extension.ToLower = "oovl" Then
            If ImageData IsNot Nothing Then Array.Clear(ImageData, 0, ImageData.Length)
            Try
                m_ImageData = FetchImageData()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fetches the separate image of an "oovl" overlay. The flag is set on this overlay before
    ''' Clone() is called and cleared again after the image fetch.
    ''' </summary>
    Private Function FetchImageData() As Byte()
        ' Finally resets the flag whether GetByteData returns or throws, so GetImageData never
        ' stays True after this method.
        Try
            GetImageData = True
            Return GetByteData(Clone(), 0, 0)
        Finally
            GetImageData = False
        End Try
    End Function

    ''' <summary>
    ''' The base copy is given this overlay's Parent, so it hangs off the same parent as the
    ''' original.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim newO As Overlay = MyBase.Clone
        newO.m_Parent = (Me.Parent)
        Return newO
    End Function


    'IO FUNCTIONS
    Function SaveToDisk(outPath As String) As Boolean

        ' The save fails only when both buffers are Nothing; either one is enough.
        If BinaryData Is Nothing And DefinitionData Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Save_Error, New Exception("Error saving overlay. Binary data is not defined."), Nothing)
        End If

        Dim b As BaseBusiness = Nothing
        ' BinaryData wins when present, and DefinitionData is written only as the fallback.
        Dim bin As Byte() = IIf(BinaryData Is Nothing, DefinitionData, BinaryData)
        Dim fileName As String = System.IO.Path.GetFileNameWithoutExtension(outPath)
        ' Example: outPath C:\out\cover.pdf writes C:\out\cover.pdf from BinaryData, but with only
        ' DefinitionData it writes C:\out\cover.oovl; any ImageData goes beside it as cover.jpg.
        Dim extension As String = IIf(BinaryData Is Nothing, ".oovl", System.IO.Path.GetExtension(outPath))
        Dim path As String = System.IO.Path.GetDirectoryName(outPath)

        Try
            Dim d As New FBIO.Disk
            ' A failed parent lookup is ignored, so b stays Nothing and the plain write path below
            ' runs.
            Try
                b = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
            Catch ex As Exception
            End Try
            If IsNothing(b) = False Then
                If b.IsADEnabled Then
                    ' Impersonate(IntPtr.Zero) reverts to the process identity for the Using
                    ' block, so AD-enabled setups write files as the process account rather than
                    ' as an impersonated user.
                    Using (System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero))
                        d.PutData(path & "\" & fileName & extension, bin, 0)
                        If ImageData IsNot Nothing Then
                            d.PutData(path & "\" & fileName & ".jpg", ImageData, 0)
                        End If
                    End Using
                Else
                    d.PutData(path & "\" & fileName & extension, bin, 0)
                    If ImageData IsNot Nothing Then
                        d.PutData(path & "\" & fileName & ".jpg", ImageData, 0)
                    End If
                End If
            Else
                d.PutData(path & "\" & fileName & extension, bin, 0)
                If ImageData IsNot Nothing Then
                    d.PutData(path & "\" & fileName & ".jpg", ImageData, 0)
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any write failure is wrapped as Overlay_Save_Error and carries the business object
            ' when one was found.
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Save_Error, ex, b)
        End Try
    End Function
    Overrides Function Save() As Long
        ' Names made only of whitespace are rejected as well, before the base save runs.
        If String.IsNullOrWhiteSpace(Name()) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Name_Empty, New Exception(My.Resources.Resources.Cold_Overlays_String1), Nothing)
        End If

        Return MyBase.Save
    End Function

    Public Function LoadFromDisk(inPath As String) As Boolean
        ' Existence is checked before any read, and a blank path is rejected with the same
        ' Overlay_Does_Not_Exist error.
        If My.Computer.FileSystem.FileExists(inPath) = False Or inPath.Trim = String.Empty Then
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Does_Not_Exist, New Exception("This overlay does not exist."), Nothing)
        End If

        Dim b As BaseBusiness = Nothing
        Try
            Dim d As New FBIO.Disk
            Try
                b = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business)
            Catch ex As Exception
            End Try
            If IsNothing(b) = False Then
                If b.IsADEnabled Then
                    Using (System.Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero))
                        ' The whole file becomes BinaryData through the setter, so an overlay that
                        ' was NoChange is marked Edit after loading.
                        Me.BinaryData = d.GetData(inPath, 0, 0)
                    End Using
                Else
                    Me.BinaryData = d.GetData(inPath, 0, 0)
                End If
            Else
                Me.BinaryData = d.GetData(inPath, 0, 0)
            End If
            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Load_Error, ex, b)
        End Try
    End Function
    Public Function LoadFromURL(inURL As String) As Boolean
        Try
            Dim w As New FBIO.Web
            ' Works like the disk load but reads through FBIO.Web, with no impersonation, and its
            ' errors carry no business object.
            Me.BinaryData = w.GetData(inURL, 0, 0)
            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Load_Error, ex, Nothing)
        End Try
    End Function
    Function GetBITMAP(Optional OverlayText As String = "") As Bitmap
        ' This procedure takes an overlay stream taken from JalneVan and creates
        ' a bitmap image

        Dim c As OverlayCollection = Nothing
        Dim b As JalneVan.Business.Standard = Nothing

        ' The business is found through the owning collection's parent, a direct Standard parent,
        ' or a FindParent search, in that order; without one the method returns Nothing before
        ' touching any data.
        If TypeOf Me.Parent Is OverlayCollection Then
            c = Me.Parent
            b = c.Parent
        ElseIf TypeOf Me.Parent Is JalneVan.Business.Standard Then
            b = Me.Parent
        Else
            b = Me.FindParent(FBEnumerations.ObjectType.Business)
        End If

        If b Is Nothing Then Return Nothing

        'Retrive binaryData from the database if we don't already have it
        If Me.BinaryData Is Nothing Then
            ' Content is fetched only when it is not already in memory, so later calls reuse the
            ' loaded bytes.
            Me.BinaryData = GetByteData(Me, 0, 0, False)
        End If


        ' The extension picks the branch without regard to case or surrounding spaces; any
        ' extension not listed returns Nothing.
        Select Case m_Extension.ToUpper.Trim
            Case "BMP", "GIF", "ICO", "JPG", "JPEG", "PNG", "TIF", "TIFF"
                'For regular images
                Dim inStream As New System.IO.MemoryStream(BinaryData.Length)
                Dim outStream As New System.IO.MemoryStream(BinaryData.Length)
                inStream.Write(BinaryData, 0, BinaryData.Length)

                ' The source is decoded and re-encoded as JPEG, and the returned Bitmap is built
                ' from that re-encoding rather than from the original bytes.
                Dim org As System.Drawing.Image = System.Drawing.Image.FromStream(inStream)
                org.Save(outStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                org.Dispose()
                inStream.Dispose()
                ' The Bitmap is built from outStream, and GDI+ needs that stream kept open for the
                ' Bitmap's lifetime, so outStream is not disposed here.
                Dim newBmp As New System.Drawing.Bitmap(outStream)
                Return newBmp
            Case "OOVL"
                'For Overlays
                Dim advO As New AdvancedOverlay
                Dim overlayFileName As String

                ' This WebURL value marks a direct connection, where the business supplies a local
                ' overlay file name; otherwise the bytes are first written to a temp file.
                If b.WebURL.ToUpper.Trim = "NOT A WEB CONNECTION" Then
                    overlayFileName = b.GetOverlayFileName(Me, "")
                Else
                    overlayFileName = UI.Viewers.UIFunctions.GetTempFileName(Guid.NewGuid.ToString, Me.Extension)
                    System.IO.File.WriteAllBytes(overlayFileName, Me.BinaryData)
                    ' For a name ending in a four-letter extension such as x.oovl, cutting four
                    ' characters leaves "x." and appending jpg gives x.jpg, the same companion
                    ' name SaveToDisk writes beside an overlay.
                    Dim ImageFileName As String = overlayFileName.Substring(0, overlayFileName.Length - 4) & "jpg"
                    ' ImageData is fetched on demand when PopulateOverlay has not already filled
                    ' it.
                    If Me.ImageData Is Nothing Then m_ImageData = FetchImageData()
                    System.IO.File.WriteAllBytes(ImageFileName, Me.ImageData)
                End If
                ' The renderer receives a file path rather than bytes, which is why the temp
                ' overlay and its JPEG are written first.
                Return advO.GetOverlayImage(OverlayText, overlayFileName)
            Case Else
                Return Nothing

        End Select
    End Function
    Public Overrides Sub UpdateChildIDs()
        'No IDs to update
    End Sub

End Class
