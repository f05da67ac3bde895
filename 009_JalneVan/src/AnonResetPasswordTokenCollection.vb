' Keeps password-reset token records as a typed list on top of the shared base collection. Add,
' AddNew and Populate all raise ItemAdded before an item joins the list, which lets a handler veto
' it through the ByRef Cancel flag. Unlike the form-data collection, AddNew and Fill do not look
' for a parent object. New tokens therefore get no owner ID here, and Fill runs the base load with
' whatever filter the caller has set.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

<Serializable()>
Public Class AnonResetPasswordTokenCollection
    Inherits JalneVan.BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.AnonResetPasswordTokenFilter
    ''' <summary>
    ''' Shadows hides the base Filter, so only callers that hold this exact type reach the typed
    ''' token filter.
    ''' </summary>
    Public Shadows Property Filter() As Filter.AnonResetPasswordTokenFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.AnonResetPasswordTokenFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Items of any other type cause an FBException; when Rewire is False, the item is listed
    ''' without calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is AnonResetPasswordToken Then
            RaiseEvent ItemAdded(CType(NewItem, AnonResetPasswordToken), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                Me.List.Add(NewItem)
            End If

        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result before using it.
    ''' </summary>
    Public Function AddNew() As AnonResetPasswordToken
        Dim Cancel As Boolean = False
        Dim AnonResetPasswordToken As New AnonResetPasswordToken

        RaiseEvent ItemAdded(AnonResetPasswordToken, Cancel)
        If Not Cancel Then
            WireChild(AnonResetPasswordToken)
            Me.List.Add(AnonResetPasswordToken)
            Return AnonResetPasswordToken
        Else
            Return Nothing
        End If

    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As AnonResetPasswordToken
        Get
            ' Only the upper bound is checked: an index equal to Count returns Nothing.
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), AnonResetPasswordToken)
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim i As Long = 0
        Dim oRow As DataRow

        ' Each row yields one item, and the return value counts rows, including any row whose item
        ' a handler cancelled.
        For Each oRow In ds.Tables(0).Rows
            i = i + 1
            Dim oAnonResetPasswordToken As New AnonResetPasswordToken
            Me.Add(oAnonResetPasswordToken)
            With oAnonResetPasswordToken
                If FBFunctions.IsValidColumn(oRow, "AnonResetPasswordTokenID") Then .AnonResetPasswordTokenID = oRow("AnonResetPasswordTokenID")
                If FBFunctions.IsValidColumn(oRow, "Token") Then .Token = oRow("Token")
                If FBFunctions.IsValidColumn(oRow, "TokenExpires") Then .TokenExpires = oRow("TokenExpires")
                If FBFunctions.IsValidColumn(oRow, "IsUsed") Then .IsUsed = oRow("IsUsed")
                ' ToString turns whatever the column holds, such as a number, into text for the
                ' String property.
                If FBFunctions.IsValidColumn(oRow, "AnonVisitID") Then .AnonVisitID = oRow("AnonVisitID").ToString()
                ' Clears the Edit flag that the setters just raised, so the loaded item reads as
                ' unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With
        Next
        MyBase.Populate(ds)

        Return i
    End Function

    Public Function FindAnonResetPasswordToken(ByVal AnonResetPasswordTokenID As Long) As AnonResetPasswordToken
        Dim oAnonResetPasswordToken As AnonResetPasswordToken
        For Each oAnonResetPasswordToken In Me
            ' Both IDs are turned into trimmed upper-case strings, which for Long values matches a
            ' numeric comparison; returns the first match or Nothing.
            If UCase(Trim(oAnonResetPasswordToken.AnonResetPasswordTokenID)) = UCase(Trim(AnonResetPasswordTokenID)) Then
                Return oAnonResetPasswordToken
            End If
        Next

        Return Nothing
    End Function
    Public Overloads Sub Sort()
        Sort("Token")
    End Sub

    Public Overrides Function Fill() As Long
        Dim lCount As Long = MyBase.Fill
        ' When ClearOnFill is set, the filter is swapped for a fresh one after loading, so the
        ' next Fill starts from default criteria.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.AnonResetPasswordTokenFilter

        Return lCount
    End Function

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.AnonResetPasswordTokenCollection
        m_ChildObjectType = Core.Models.Enums.ObjectType.AnonResetPasswordToken
        m_IsData = True
        m_IsTransactional = True
    End Sub

End Class
