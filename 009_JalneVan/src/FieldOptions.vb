' Defines a collection that holds its items as strings, and a single option object whose string
' value marks the object as edited when it is set. Adding to the collection converts each item to
' String. Indexing past the end returns Nothing. Populating from a data set loads nothing and
' returns zero.
#Region "FieldOptionsCollection"

<Serializable()> _
Public Class FieldOptionsCollection
    Inherits BaseCollection

    Public Sub New()

    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' Delegates to the two-argument overload, which ignores the Rewire flag.
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        List.Add(CType(NewItem, String))
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As String
        Get
            If (index <= List.Count - 1) Then
                Return CType(List(index), String)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ds As DataSet) As Long
        Return 0
    End Function

End Class

#End Region

#Region "FieldOption"

<Serializable()> _
Public Class FieldOption
    Inherits JalneVan.Base

    Public Sub New()
    End Sub

#Region "PRIVATE VARIABLES"


    Private m_Value As String = String.Empty
#End Region

#Region "FULLY IMPLEMENTED PUBLIC PROPERTIES"

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            ' Only a NoChange flag becomes Edit, and any other flag state is left as it is.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                'Only set the flag if the value has changed.
                m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Value = value

        End Set
    End Property

#End Region


    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class

#End Region
