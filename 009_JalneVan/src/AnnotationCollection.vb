' A typed collection of Annotation objects built on BaseCollection. Items enter through Add,
' AddNew or Populate, and each raises ItemAdded so a handler can cancel before the item is
' numbered from a running counter, wired and appended. Populate builds annotations from the rows
' of the first DataSet table, taking geometry and font either from separate columns or from a
' packed Position rectangle or Font object, and then overwrites the assigned Number when the row
' carries one. Fill points the filter at the parent Document's OriginID before loading and can
' reset the filter afterward. The lookup helpers search by number, by ID, or by a point on a page.
Imports System.Drawing
Imports JalneVan.Filter

<Serializable()> _
    Public Class AnnotationCollection
    Inherits BaseCollection

#Region "Private"
    ''' <summary>
    ''' Holds the last number handed out; in this class it is only ever incremented.
    ''' </summary>
    Private m_Counter As Long = 0
    ''' <summary>
    ''' Fill writes DocumentID into this instance, and Fill replaces it with a fresh filter
    ''' afterward when ClearOnFill is set.
    ''' </summary>
    Private m_Filter As AnnotationFilter = New AnnotationFilter()

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Raised before an item is numbered; a handler that sets Cancel to True keeps the item out of
    ''' the list and leaves the counter unchanged.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Overloads Property Filter() As AnnotationFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As AnnotationFilter)
            m_Filter = value
        End Set
    End Property

#End Region

#Region "Public Methods"

#Region "Fill"
    Public Overrides Function Fill() As Long
        ' The DocumentID is set only when the found parent is a Document; otherwise the filter
        ' keeps whatever DocumentID it already had.
        Dim doc As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If (TypeOf (doc) Is Document) Then
            Dim parentDoc As Document = DirectCast(doc, Document)
            m_Filter.DocumentID = parentDoc.OriginID
        End If

        Dim ret = MyBase.Fill()

        ' Swapping in a new default filter keeps criteria used for this fill from carrying over to
        ' the next one.
        If (Filter.ClearOnFill) Then
            Filter = New AnnotationFilter()
        End If

        Return ret
    End Function

#End Region

#Region "Add"
    ''' <summary>
    ''' Most important = assigns the base number in PDFAnnotationFile notation
    ''' <paramref name="newItem">Annotation item needs to be typecast to specific annotation subtype.</paramref>
    ''' </summary>
    ''' <param name="newItem">Typecast as specific annotation subtype</param>
    ''' <remarks></remarks>
    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always wires the new child to this collection.
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Only Annotation instances are accepted, and any other type throws FBException. An accepted
    ''' item gets the first counter value that no existing item uses.
    ''' </summary>
    Public Overrides Sub Add(ByVal newItem As Object, ByVal Rewire As Boolean)
        Dim cancel As Boolean = False
        'when doing a test it is efficient to check for uniqueness to avoid mistakes
        'in cases where several cycles have occured, just increment indefinitely

        If TypeOf (newItem) Is Annotation Then
            RaiseEvent ItemAdded(DirectCast(newItem, Annotation), cancel)

            ' A cancelled item is dropped silently, with no number assigned and nothing appended.
            If Not cancel = True Then
                Dim found As Boolean = False
                ' Steps the counter until no listed annotation holds that number. For example, if
                ' the counter is 2 and the list holds numbers 3 and 4, it tries 3 and 4, both
                ' taken, then settles on 5, which also becomes the new counter value.
                Do
                    found = False
                    m_Counter += 1
                    For Each n As Annotation In List
                        If n.Number = m_Counter Then
                            found = True
                        End If
                    Next
                Loop Until found = False
                DirectCast(newItem, Annotation).Number = m_Counter

                ' When Rewire is False, the item is still numbered and appended but WireChild is
                ' skipped.
                If (Rewire) Then
                    WireChild(newItem)
                End If

                List.Add(newItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Unlike Add, this takes the next counter value without scanning the list, and it returns
    ''' Nothing when a handler cancels.
    ''' </summary>
    Public Function AddNew() As Annotation
        Dim cancel As Boolean = False
        Dim newItem As Annotation = New Annotation()

        RaiseEvent ItemAdded(newItem, cancel)
        If cancel = False Then
            m_Counter += 1
            newItem.Number = m_Counter
            WireChild(newItem)
            List.Add(newItem)
            Return newItem
        End If
        Return Nothing
    End Function
#End Region

#Region "Item"
    Default Public ReadOnly Property Item(ByVal index As Integer) As Annotation
        Get
            ' An index past the end returns Nothing instead of throwing.
            If index <= (List.Count - 1) Then
                Return DirectCast(List(index), Annotation)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Populate"
    ''' <summary>
    ''' Populate a collection of Annotations based on a dataset
    ''' <paramref name="ds">The dataset to populate the collection from.</paramref>
    ''' </summary>
    ''' <param name="ds">The dataset to populate the collection from.</param>
    ''' <remarks></remarks>
    Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing dataset returns -1. Otherwise the result is the number of rows read, including
        ' rows whose Add was cancelled.
        If ds Is Nothing Then Return -1

        Dim totalRecords As Long = 0
        For Each row As DataRow In ds.Tables(0).Rows
            totalRecords += 1
            ' Add raises ItemAdded, which may cancel, so an unchanged count means the row was
            ' rejected and is skipped.
            Dim countBefore As Integer = List.Count
            Dim anno As Annotation = New Annotation()
            Add(anno)
            If List.Count = countBefore Then Continue For

            With anno
                ' These defaults apply when a row has no geometry or font columns: an empty
                ' rectangle at the origin and a regular 10-point Courier New font.
                Dim x As Integer = 0
                Dim y As Integer = 0
                Dim width As Integer = 0
                Dim height As Integer = 0
                Dim fontSize As Integer = 10
                Dim fontName As String = "Courier New"
                Dim fontStyle As FBEnumerations.AnnoFontStyle = FBEnumerations.AnnoFontStyle.Regular


                If FBFunctions.IsValidColumn(row, "X") = True Then x = row.Item("X")
                If FBFunctions.IsValidColumn(row, "Y") = True Then y = row.Item("Y")
                If FBFunctions.IsValidColumn(row, "Width") = True Then width = row.Item("Width")
                If FBFunctions.IsValidColumn(row, "Height") = True Then height = row.Item("Height")

                'legacy
                If FBFunctions.IsValidColumn(row, "Position") = True Then
                    ' A Position column holding a Rectangle overrides the separate X, Y, Width and
                    ' Height values. If the cast fails, the exception is swallowed and the earlier
                    ' values stay.
                    Try
                        x = DirectCast(row.Item("Position"), Rectangle).X
                        y = DirectCast(row.Item("Position"), Rectangle).Y
                        width = DirectCast(row.Item("Position"), Rectangle).Width
                        height = DirectCast(row.Item("Position"), Rectangle).Height

                    Catch ex As Exception
                    End Try
                End If

                ' Name, size and style come from a packed font object first, and the separate
                ' FontSize, FontName and FontStyle columns read below override them.
                If FBFunctions.IsValidColumn(row, "Font") = True Then
                    Try
                        fontName = DirectCast(row.Item("Font"), Annotation.FBFontType).Name
                        fontSize = DirectCast(row.Item("Font"), Annotation.FBFontType).Size
                        fontStyle = DirectCast(row.Item("Font"), Annotation.FBFontType).Style

                    Catch ex As Exception
                    End Try
                End If

                If FBFunctions.IsValidColumn(row, "FontSize") = True Then
                    Try
                        fontSize = row.Item("FontSize")
                    Catch ex As Exception
                    End Try
                End If

                If FBFunctions.IsValidColumn(row, "FontName") = True Then
                    Try
                        fontName = row.Item("FontName")
                    Catch ex As Exception
                    End Try
                End If

                If FBFunctions.IsValidColumn(row, "FontStyle") = True Then
                    Try
                        fontStyle = CType(row.Item("FontStyle"), FBEnumerations.AnnoFontStyle)
                    Catch ex As Exception
                    End Try
                End If

                'tbl_image_annotation

                If FBFunctions.IsValidColumn(row, "AnnotationID") = True Then _
                    .AnnotationID = row.Item("AnnotationID")
                If FBFunctions.IsValidColumn(row, "DocumentID") = True Then _
                    .DocumentID = row.Item("DocumentID")
                If FBFunctions.IsValidColumn(row, "UserID") = True Then _
                    .UserID = row.Item("UserID")
                If FBFunctions.IsValidColumn(row, "Type") = True Then _
                    .Type = row.Item("Type")
                ' A stored Number replaces the one Add assigned. The counter is not moved, so a
                ' later Add scans past it and AddNew may not.
                If FBFunctions.IsValidColumn(row, "Number") = True Then _
                    .Number = row.Item("Number")
                If FBFunctions.IsValidColumn(row, "Page") = True Then _
                    .Page = row.Item("Page")
                If FBFunctions.IsValidColumn(row, "Color") = True Then _
                    .Color = row.Item("Color")
                If FBFunctions.IsValidColumn(row, "FillColor") = True Then _
                    .FillColor = row.Item("FillColor")
                If FBFunctions.IsValidColumn(row, "LineWidth") = True Then _
                    .LineWidth = row.Item("LineWidth")
                If FBFunctions.IsValidColumn(row, "Text") = True Then _
                    .Text = row.Item("Text")
                If FBFunctions.IsValidColumn(row, "Opacity") = True Then _
                    .Opacity = row.Item("Opacity")

                If FBFunctions.IsValidColumn(row, "LastUpdated") = True Then _
                    .LastUpdated = row.Item("LastUpdated")
                If FBFunctions.IsValidColumn(row, "LastUpdatedBy") = True Then _
                    .LastUpdatedBy = row.Item("LastUpdatedBy")
                If FBFunctions.IsValidColumn(row, "CreatedBy") = True Then _
                    .CreatedBy = row.Item("CreatedBy")

                ' A string value is decoded as Base64, and an empty string is skipped. Any other
                ' non-null value is cast directly to a byte array.
                If IsDBNull(row.Item("BinaryData")) = False Then
                    If TypeOf row.Item("BinaryData") Is String AndAlso row.Item("BinaryData") & String.Empty <> String.Empty Then
                        .BinaryData = Convert.FromBase64String(row.Item("BinaryData"))
                    ElseIf Not TypeOf row.Item("BinaryData") Is String AndAlso row.Item("BinaryData") IsNot Nothing Then
                        .BinaryData = CType(row.Item("BinaryData"), Byte())
                    End If
                End If

                Try
                    ' Position and Font are built only after every column has been read. A failed
                    ' construction is swallowed, leaving the annotation's existing value.
                    anno.Position = New Rectangle(x, y, width, height)
                Catch 'throws error if fills position values, unless we get the order correct.
                End Try
                Try
                    anno.Font = New Annotation.FBFontType(fontName, fontSize, fontStyle)
                Catch ex As Exception
                End Try
                ' Set after all assignments, so a freshly loaded annotation ends marked NoChange.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate runs only after every row has been added.
        MyBase.Populate(ds)

        Return totalRecords
    End Function

#End Region

#Region "Utility Methods"
    ''' <summary>
    ''' Returns the first match in enumeration order, or Nothing if no annotation has that number.
    ''' </summary>
    Public Function FindAnnotation(ByVal number As Long) As Annotation
        For Each headerAnnotations As Annotation In Me
            If headerAnnotations.Number = number Then
                Return headerAnnotations
            End If
        Next
        Return Nothing
    End Function

    Public Function FindAnnotationByID(ByVal AnnotationID As Long) As Annotation
        Return Me.Cast(Of Annotation)().FirstOrDefault(Function(anno As Annotation) anno.AnnotationID = AnnotationID)
    End Function

    ''' <summary>
    ''' Scans from last to first, so the most recently added overlapping annotation wins, and items
    ''' flagged Delete are skipped. Edges count as inside: with Position (10, 20, 30, 40), Right is
    ''' 40 and Bottom is 60, so the point (40, 60) on the same page matches.
    ''' </summary>
    Public Function FindAnnotation(ByVal pointX As Long, ByVal pointY As Long, ByVal pageNumber As Integer) As Annotation
        For i As Integer = Count - 1 To 0 Step -1
            Dim anno As Annotation = Me.Item(i)
            If (anno.Page = pageNumber) AndAlso (anno.Position.Left <= pointX) AndAlso (anno.Position.Right >= pointX) AndAlso (anno.Position.Top <= pointY) AndAlso (anno.Position.Bottom >= pointY) _
            AndAlso anno.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                Return anno
            End If
        Next
        Return Nothing
    End Function

#End Region

#End Region

#Region "Construction / Destruction"
    ''' <summary>
    ''' Marks the collection as a data collection that is not transactional and declares Annotation
    ''' as its child type.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.AnnotationCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Annotation
        m_IsData = True
        m_IsTransactional = False
    End Sub
#End Region

End Class
