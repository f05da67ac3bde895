' Keeps the key/value entries of one form history record as a typed list built on the shared base
' collection. Items arrive through Add, AddNew or Populate, and each path raises ItemAdded first
' so that a handler can veto the item by setting Cancel. AddNew and Fill both look up the
' enclosing AnonFormHist through FindParent. AddNew uses it to stamp the parent's ID on the new
' entry, and Fill uses it to set the filter's AnonFormHistID before the base class loads rows.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

<Serializable()> _
Public Class AnonFormDataCollection
    Inherits JalneVan.BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.AnonFormDataFilter
    ''' <summary>
    ''' Shadows hides the base Filter, so code that holds this collection as the base type reaches
    ''' the base member, not this typed filter.
    ''' </summary>
    Public Shadows Property Filter() As Filter.AnonFormDataFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.AnonFormDataFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Rewire decides whether WireChild runs before the item joins the list; anything other than
    ''' AnonFormData is rejected with an FBException.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is AnonFormData Then
            RaiseEvent ItemAdded(CType(NewItem, AnonFormData), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                Me.List.Add(NewItem)
            End If

        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As AnonFormData
        Dim Cancel As Boolean = False
        Dim AnonFormData As New AnonFormData

        ' If the parent is not an AnonFormHist, AnonFormHistID keeps the 0 set by the constructor.
        Dim formParentObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf formParentObject Is AnonFormHist Then 'Must be
            Dim formParent As AnonFormHist = CType(formParentObject, AnonFormHist)
            AnonFormData.AnonFormHistID = formParent.AnonFormHistID
        End If

        RaiseEvent ItemAdded(AnonFormData, Cancel)
        If Not Cancel Then
            WireChild(AnonFormData)
            Me.List.Add(AnonFormData)
            Return AnonFormData
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Only indexes past the end return Nothing; with three items, index 3 yields Nothing and index
    ''' 2 yields the last item.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As AnonFormData
        Get
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), AnonFormData)
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim i As Long = 0
        Dim oRow As DataRow

        ' i counts rows read, not items kept: a row whose item a handler cancels in Add is still
        ' counted.
        For Each oRow In ds.Tables(0).Rows
            i = i + 1
            Dim oNewItem As AnonFormData = New AnonFormData
            ' The item is added before its fields are filled, so ItemAdded handlers see it with
            ' its default values.
            Me.Add(oNewItem)
            With oNewItem
                If FBFunctions.IsValidColumn(oRow, "AnonFormDataID") Then .AnonFormDataID = oRow("AnonFormDataID")
                If FBFunctions.IsValidColumn(oRow, "AnonFormHistID") Then .AnonFormHistID = oRow("AnonFormHistID")
                If FBFunctions.IsValidColumn(oRow, "Key") Then .Key = oRow("Key")
                If FBFunctions.IsValidColumn(oRow, "Value") Then .Value = oRow("Value")
                ' The setters above flagged the item as Edit; this resets the flag so that freshly
                ' loaded rows do not look changed.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With
        Next
        MyBase.Populate(ds)

        Return i
    End Function

    Public Function FindAnonFormData(ByVal AnonFormDataID As Long) As AnonFormData
        Dim oAnonFormData As AnonFormData
        For Each oAnonFormData In Me
            ' Both IDs pass through string conversion, which for Long values amounts to a plain
            ' numeric match; the first match wins.
            If UCase(Trim(oAnonFormData.AnonFormDataID)) = UCase(Trim(AnonFormDataID)) Then
                Return oAnonFormData
            End If
        Next

        Return Nothing
    End Function

    Public Function FindAnonFormData(ByVal AnonFormDataKey As String) As AnonFormData
        Dim oAnonFormData As AnonFormData
        For Each oAnonFormData In Me
            ' Case and surrounding spaces are ignored, so " abc " finds an item keyed "ABC"; the
            ' first match is returned.
            If UCase(Trim(oAnonFormData.Key)) = UCase(Trim(AnonFormDataKey)) Then
                Return oAnonFormData
            End If
        Next

        Return Nothing
    End Function

    Public Overloads Sub Sort()
        Sort("AnonFormHistID")
    End Sub

    Public Overrides Function Fill() As Long
        Dim formIDObject As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf formIDObject Is AnonFormHist Then
            Dim formID As AnonFormHist = CType(formIDObject, AnonFormHist)
            ' The filter gets the parent's ID before MyBase.Fill runs. When ClearOnFill is set,
            ' the filter is replaced afterwards, so that ID does not carry over into the next
            ' fill.
            Me.m_Filter.AnonFormHistID = formID.m_ObjectID
        End If

        Dim lCount As Long = MyBase.Fill
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonFormDataFilter
        Return lCount
    End Function
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonFormDataCollection
        m_ChildObjectType = Core.Models.Enums.ObjectType.AnonFormData
        m_IsData = True
        m_IsTransactional = True

    End Sub

End Class
