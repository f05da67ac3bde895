' Holds the positioned words of a document and finds them by text or by point. WordCollection sets
' its filter's DocumentID from the OriginID of a Document found by FindParent before the base
' Fill. Populate builds Word objects from the first DataSet table, and Sync goes through FB_Sync
' with the Words type. Each Word stores a page number and a box given as Left, Top, Width and
' Height. Only the WordID setter marks a word as edited; the other setters change the field alone.
' Both FindWord overloads treat page -1 as any page and return the first match in list order.
Imports System.Drawing

Public Class WordCollection
    Inherits BaseCollection

#Region " Member Variables "

    Private m_Filter As New JalneVan.Filter.WordFilter

#End Region

#Region " Events "

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region " Properties "

    Public Property Filter() As JalneVan.Filter.WordFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.WordFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only Word instances are accepted; an ItemAdded handler can stop the insert by setting
    ''' Cancel, and any other type throws FBException.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim blnCancel As Boolean = False
        If TypeOf (NewItem) Is Word Then
            RaiseEvent ItemAdded(CType(NewItem, Word), blnCancel)
            If Not blnCancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' An index past the last item returns Nothing rather than throwing; with 2 items, index 2
    ''' gives Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Word
        Get
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), Word)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Text is compared trimmed and upper-cased. Example: FindWord(-1, "total ") matches "Total" on
    ''' any page, while FindWord(2, "Total") skips a "Total" on page 1.
    ''' </summary>
    Public Function FindWord(ByVal Page As Integer, ByVal InWord As String) As Word
        For Each d As Word In Me
            If Page = d.Page OrElse (Page = -1) Then
                If d.buv.ToUpper.Trim = InWord.ToUpper.Trim Then
                    Return d
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The hit test includes both edges: a word with Left 10 and Width 20 covers X 10 through 30,
    ''' so X 30 hits and X 31 misses. Y is checked the same way against Top and Height, and where
    ''' boxes overlap the earliest word in the list wins.
    ''' </summary>
    Public Function FindWord(ByVal Page As Integer, ByVal InPoint As Point) As Word
        For Each d As Word In Me
            If Page = d.Page OrElse (Page = -1) Then
                If InPoint.X >= d.Left AndAlso Not InPoint.X > d.Left + d.Width Then
                    If InPoint.Y >= d.Top AndAlso Not InPoint.Y > d.Top + d.Height Then
                        Return d
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns rows read, or -1 when ds is Nothing; the "Word" column is stored through buv. Words
    ''' are added before their fields are set, so ItemAdded handlers see default values.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        Dim currentCount As Long
        Dim dr As DataRow
        If ds Is Nothing Then Return -1
        currentCount = 0
        For Each dr In ds.Tables(0).Rows
            currentCount = currentCount + 1
            Dim d As New Word
            Me.Add(d)
            With d
                If FBFunctions.IsValidColumn(dr, "WordID") Then .WordID = CType(dr("WordID"), Long)
                If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = CType(dr("DocumentID"), Long)
                If FBFunctions.IsValidColumn(dr, "Top") Then .Top = CType(dr("Top"), Integer)
                If FBFunctions.IsValidColumn(dr, "Left") Then .Left = CType(dr("Left"), Integer)
                If FBFunctions.IsValidColumn(dr, "Width") Then .Width = CType(dr("Width"), Integer)
                If FBFunctions.IsValidColumn(dr, "Height") Then .Height = CType(dr("Height"), Integer)
                If FBFunctions.IsValidColumn(dr, "Page") Then .Page = CType(dr("Page"), Integer)
                If FBFunctions.IsValidColumn(dr, "Word") Then .buv = CType(dr("Word"), String)
                ' The WordID setter may have moved the flag to Edit, so it is reset to keep loaded
                ' words unchanged for sync.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return currentCount
    End Function

#End Region

#Region " Constructor "

    Public Sub New()
        Me.m_ObjectType = FBEnumerations.ObjectType.WordCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.Word
    End Sub

#End Region

#Region " Fill "

    Public Overrides Function Fill() As Long
        Dim currentCount As Long
        Dim curParent As Object
        curParent = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' When FindParent returns something other than a Document, the filter keeps whatever
        ' DocumentID it already had.
        If TypeOf curParent Is Document Then
            Dim selectedDocument As Document
            selectedDocument = CType(curParent, Document)
            ' The filter uses the document's OriginID, not its own ID.
            Me.m_Filter.DocumentID = selectedDocument.OriginID()
        End If
        currentCount = MyBase.Fill()
        ' The filter is reset only after the base Fill has used it, and only when ClearOnFill is
        ' set.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.WordFilter
        End If
        Return currentCount
    End Function

#End Region

    Public Overrides Function Sync() As Boolean
        ' No check of m_Parent is made before the invoke, so it is passed to FB_Sync as it is.
        Return FB_Sync.Invoke(Me, Me.m_Parent, FBEnumerations.SyncType.Words)
    End Function
End Class ' !WordCollection

Public Class Word
    Inherits Base

    ''' <summary>
    ''' These fields are public, so code can write them directly and bypass the properties.
    ''' </summary>
    Public m_DocumentID As Long
    Public m_Word As String
    Public m_Top As Integer = 0
    Public m_Left As Integer = 0
    Public m_Width As Integer = 0
    Public m_Height As Integer = 0
    Public m_Page As Integer = 0

    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            m_DocumentID = Value
        End Set
    End Property

    Public Property WordID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property

    Public Property Top() As Integer
        Get
            Return Me.m_Top
        End Get
        Set(ByVal Value As Integer)
            Me.m_Top = Value
        End Set
    End Property

    Public Property Left() As Integer
        Get
            Return Me.m_Left
        End Get
        Set(ByVal Value As Integer)
            Me.m_Left = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return Me.m_Width
        End Get
        Set(ByVal Value As Integer)
            Me.m_Width = Value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return Me.m_Height
        End Get
        Set(ByVal Value As Integer)
            Me.m_Height = Value
        End Set
    End Property

    Public Property Page() As Integer
        Get
            Return Me.m_Page
        End Get
        Set(ByVal Value As Integer)
            Me.m_Page = Value
        End Set
    End Property

    Public Property buv() As String
        Get
            Return m_Word
        End Get
        Set(ByVal Value As String)
            m_Word = Value
        End Set
    End Property

    Public Sub New()
        Me.m_ObjectType = FBEnumerations.ObjectType.Word
        Me.WireCollections()
    End Sub

    ''' <summary>
    ''' Copies the rectangle into the fields; e.g. Rectangle(10, 40, 20, 8) gives Left 10, Top 40,
    ''' Width 20, Height 8. The fields are set directly, so SyncFlag is not changed.
    ''' </summary>
    Public Sub New(ByVal DocumentID As Long, ByVal Word As String, ByVal Page As Integer, ByVal Position As Rectangle)
        Me.m_ObjectType = FBEnumerations.ObjectType.Word
        Me.WireCollections()
        m_DocumentID = DocumentID
        m_Word = Word
        m_Page = Page
        m_Left = Position.Left
        m_Top = Position.Top
        m_Width = Position.Width
        m_Height = Position.Height
    End Sub

#Region " ToString "
    Public Overloads Overrides Function ToString() As String
        Return m_Word
    End Function
#End Region

    ''' <summary>
    ''' Does nothing: a word pushes no IDs down to child objects.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class ' !Word
