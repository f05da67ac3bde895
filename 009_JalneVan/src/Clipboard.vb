''' <summary>
''' Loads and syncs a user's clipboard set of FileCollection items. Fill sets the inherited filter
''' to clipboard entries of the User found by FindParent, then runs the base Fill. The project comes
''' from a Project ancestor, or from the caller in the overload. If no User is found, the filter is
''' left as it is. Sync needs the direct parent to be a User with a nonzero UserID and throws
''' FBException otherwise. It then invokes FB_Sync with the Clipboard sync type and cleans the
''' collection afterwards if asked. Added items still flagged NoChange are switched to Add before
''' they are stored.
''' </summary>
<Serializable()> Public Class Clipboard
    Inherits FileCollection

#Region " Methods "
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean

        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error, New Exception("Cannot perform sync on empty parent"), Nothing)
        End If

        If Not TypeOf (m_Parent) Is User Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error, New Exception("Parent must be a User"), Nothing)
        End If

        Dim parentUser As User = CType(m_Parent, User)

        If parentUser.UserID = 0 Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error, New Exception("Parent UserID must not be zero. Save User first."), Nothing)
        End If

        Dim result As Boolean
        result = FB_Sync.Invoke(Me, Me.m_Parent, FBEnumerations.SyncType.Clipboard)

        If CleanCollection Then
            Me.Clean()
        End If

        Return result

    End Function
#End Region

    Private Sub Clipboard_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange Then
            NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
        End If
    End Sub

    Public Overrides Function Fill() As Long
        Dim curParent As Object
        curParent = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf curParent Is User Then
            Dim curUser As User
            curUser = CType(curParent, User)

            Me.Filter.Clipboard = True
            Me.Filter.UserID = curUser.m_ObjectID

            Dim curProject As Object = Me.FindParent(FBEnumerations.ObjectType.Project)
            If Not curProject Is Nothing AndAlso TypeOf curProject Is Project Then

                Me.Filter.ProjectID = curProject.ProjectID
            End If
        End If

        Return MyBase.Fill()
    End Function

    Public Overloads Function Fill(ByVal ProjectID As Long) As Long
        Dim curParent As Object
        curParent = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf curParent Is User Then
            Dim curUser As User
            curUser = CType(curParent, User)

            Me.Filter.Clipboard = True
            Me.Filter.UserID = curUser.m_ObjectID
            Me.Filter.ProjectID = ProjectID
        End If

        Return MyBase.Fill()
    End Function

End Class
