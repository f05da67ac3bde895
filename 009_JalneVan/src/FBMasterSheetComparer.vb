''' <summary>
''' Orders entries by entryDate alone. Both comparison steps use entryDate, so equal dates rank 0
''' whatever entryBy and entry hold. Comparing with any other type throws FBException.
''' </summary>
Public Class FBMasterSheetComparer
    Implements IComparable

    Public entryDate As Date
    Public entryBy As String
    Public entry As String

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

        If Not TypeOf obj Is FBMasterSheetComparer _
           Then
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Object is not MyObject"), Nothing)
        End If

        Dim compare As FBMasterSheetComparer
        compare = CType(obj, FBMasterSheetComparer)

        Dim rank As Integer = entryDate.CompareTo(compare.entryDate)
        If rank = 0 Then
            rank = Me.entryDate.CompareTo(compare.entryDate)
        End If
        Return rank

    End Function

End Class
