''' <summary>
''' Keeps the DocumentSig entries of one document, loaded from the first table of a DataSet. Fill
''' sets the filter's DocumentID from the parent Document's OriginID and lets the base collection
''' fetch rows. Populate maps those rows column by column onto new signatures and then resets each
''' sync flag to NoChange. Every add raises ItemAdded first, and a handler that sets Cancel keeps
''' the item out of the list, in which case Populate skips filling that row.
''' </summary>
<Serializable()> _
Public Class DocumentSigCollection
    Inherits BaseCollection

#Region " Init "

    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.DocumentSigCollection
        ' The child type matches the only item type Add accepts below.
        m_ChildObjectType = FBEnumerations.ObjectType.DocumentSig
        m_IsData = True
        m_IsTransactional = False

    End Sub

#End Region

#Region " Event Declarations "

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region " Filter Variables "

    Private m_Filter As New Filter.DocumentSigFilter

#End Region

#Region " Collection Filter "

    Public Shadows Property Filter() As Filter.DocumentSigFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.DocumentSigFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region " Add Method "

    Public Overrides Sub Add(ByVal NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is DocumentSig Then
            'Check if we passed the event
            RaiseEvent ItemAdded(NewItem, Cancel)

            If Not Cancel Then
                If Rewire Then
                    Me.WireChild(NewItem)
                End If
                'Add the element
                Me.List.Add(NewItem)
            End If

        Else
            ' Any other type raises an FBException before ItemAdded is raised, so nothing is
            ' added.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                                New System.Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As DocumentSig
        Dim Cancel As Boolean = False
        Dim NewItem As New DocumentSig

        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            Me.WireChild(NewItem)
            Me.List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region " Items "

    Default Public ReadOnly Property Item(ByVal index As Integer) As DocumentSig
        Get
            ' Only indexes past the end are caught; for a list of two, index 2 returns Nothing.
            If index <= (List.Count - 1) Then

                Return List.Item(index)

            Else
                Return Nothing

            End If

        End Get
    End Property

#End Region

#Region " Populate "

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim myItem As DataRow
        Dim x As Long
        Dim obj As DocumentSig

        ' A missing DataSet gives -1; otherwise the result is the number of rows read.
        If ds Is Nothing Then Return -1

        ' --- Populate Collection ---
        x = 0
        For Each myItem In ds.Tables(0).Rows

            ' x counts every row, including ones a handler cancels. For example, three rows with
            ' the second cancelled put two signatures in the list and return 3.
            x = x + 1
            obj = New DocumentSig
            Me.Add(obj)

            ' A row whose add was cancelled by an ItemAdded handler is skipped.
            If Me.Count = 0 OrElse Me.List.Item(Me.Count - 1) IsNot obj Then Continue For

            With obj

                If FBFunctions.IsValidColumn(myItem, "DocumentID") Then .DocumentID = myItem("DocumentID")
                If FBFunctions.IsValidColumn(myItem, "DocumentSigID") Then .DocumentSigID = myItem("DocumentSigID")
                ' The column value is cast straight to the enum, and CType does not check that it
                ' is a defined member.
                If FBFunctions.IsValidColumn(myItem, "Status") Then .Status = CType(myItem("Status"), FBEnumerations.DocumentSigStatus)
                If FBFunctions.IsValidColumn(myItem, "UserID") Then .UserID = myItem("UserID")
                If FBFunctions.IsValidColumn(myItem, "SignDate") Then .SignDate = myItem("SignDate")
                If FBFunctions.IsValidColumn(myItem, "Comments") Then .Comments = myItem("Comments")
                If FBFunctions.IsValidColumn(myItem, "SigPad") Then .SigPad = CType(myItem("SigPad"), FBEnumerations.DocumentSigPad)
                If FBFunctions.IsValidColumn(myItem, "DelUserID") Then .DelUserID = myItem("DelUserID")
                If FBFunctions.IsValidColumn(myItem, "DelDate") Then .DelDate = myItem("DelDate")

                If FBFunctions.IsValidColumn(myItem, "UserName") Then .UserName = myItem("UserName")
                If FBFunctions.IsValidColumn(myItem, "DelUserName") Then .DelUserName = myItem("DelUserName")

                If FBFunctions.IsValidColumn(myItem, "DocuSignEnvelopeID") Then .DocuSignEnvelopeID = myItem("DocuSignEnvelopeID")

                If FBFunctions.IsValidColumn(myItem, "HelloSignRequestID") Then .HelloSignRequestID = myItem("HelloSignRequestID")

                ' Type decides whether PopulateDocumentSig, the disk methods and the bitmap
                ' methods work with BinaryData. A row with no Type column keeps the JalneVan
                ' default.
                If FBFunctions.IsValidColumn(myItem, "Type") Then .Type = CType(myItem("Type"), FBEnumerations.DocumentSigType)
                If FBFunctions.IsValidColumn(myItem, "SignatureStatus") Then .SignatureStatus = CType(myItem("SignatureStatus"), FBEnumerations.DocumentSigSignatureStatus)
                'Reset sync flag
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With

        Next

        Call MyBase.Populate(ds)

        Return x

    End Function

#End Region

    Public Function FindDocumentSig(ByVal DocumentSigID As Long) As DocumentSig

        For Each d As DocumentSig In Me

            ' A plain numeric comparison: the first match wins, and Nothing means no signature has
            ' that ID.
            If d.DocumentSigID = DocumentSigID Then

                Return d

            End If

        Next

        Return Nothing

    End Function

#Region " Sort "

    Public Overloads Sub Sort()
        ' Sorts by the SignDate property, named as a string for the base Sort.
        MyBase.Sort("SignDate")
    End Sub

#End Region

#Region " Fill Override "

    Public Overrides Function Fill() As Long
        Dim Doc As Document
        Dim [Catch] As Object

        [Catch] = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Without a Document parent, the filter keeps the DocumentID it already had.
        If TypeOf [Catch] Is Document Then
            Doc = DirectCast([Catch], Document)
            m_Filter.DocumentID = Doc.OriginID
        End If

        Fill = MyBase.Fill()

        ' With ClearOnFill set, the filter is swapped for a new one after the fetch, so later
        ' fills start from a new filter. The return value is the base Fill's.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.DocumentSigFilter

    End Function
#End Region

#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' When the base DataSet holds exactly one table, that table is disposed first.
                ' Then the DataSet itself is disposed, and both it and the filter are released
                ' before the base Dispose.
                If m_DataSet.Tables.Count = 1 Then
                    m_DataSet.Tables(0).Dispose()
                End If
                m_DataSet.Dispose()
                m_DataSet = Nothing
                m_Filter = Nothing
                MyBase.Dispose()
            End If
        End If
        ' Set on every call, so repeat calls do nothing; the finalizer path only sets this flag.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose()
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overrides Sub Finalize()
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(False)
        MyBase.Finalize()
    End Sub
#End Region

End Class
