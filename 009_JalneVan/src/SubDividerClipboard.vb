''' <summary>
''' Loads and syncs a user's clipboard set of SubDividerCollection items. The parameterless Fill
''' only limits the filter to clipboard entries of the User found by FindParent and never sets a
''' ProjectID. The overload also applies the caller's ProjectID. Both run the base Fill with the
''' filter unchanged when no User is found. Sync throws FBException with the
''' Document_Sync_Custom_Error code when the parent is missing, is not a User, or is a User whose
''' UserID is still zero, so the User must be saved first. Items added while flagged NoChange are
''' switched to Add.
''' </summary>
<Serializable()> Public Class SubDividerClipboard
    Inherits SubDividerCollection


#Region " Methods "
    ''' <summary>
    ''' The parent checks run before the sync. The sync uses the SubDividerClipboard
    ''' type, and Clean runs only when CleanCollection is True.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean

        If Me.m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Sync_Custom_Error, New Exception("Cannot perform sync on empty parent"), Nothing)
        End If

        If Not TypeOf (Me.m_Parent) Is User Then
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Sync_Custom_Error, New Exception("Parent must be a User"), Nothing)
        End If

        Dim parentUser As User = CType(Me.m_Parent, User)

        If parentUser.UserID = 0 Then
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Sync_Custom_Error, New Exception("Parent UserID must not be zero.  Save User first."), Nothing)
        End If

        Dim result As Boolean
        result = FB_Sync.Invoke(Me, Me.m_Parent, FBEnumerations.SyncType.SubDividerClipboard)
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
