' Pushes in-memory sync collections to SQL Server through stored procedures, one call per changed
' item, on the shared data connection. Most methods follow one pattern: they build one command,
' fix the owner's ID once, send each item's ID with its SyncFlag, reset the flag to NoChange after
' success, and afterwards drop the Delete-flagged items from the collection. Server groups and
' servers share one link procedure from opposite sides, as do form categories and eforms. Eform
' data, eform detail and word methods instead save row values, and the detail and word methods run
' a delete call before the saves.
Imports JalneVan.Interfaces
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Core.Models
Imports FBEnumerations

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable
    Implements Interfaces.iGetAppliedGroup

#Region "Properties and Variables"

#End Region

#Region "CUSTOM SYNC FUNCTIONS"

    ''' <summary>
    ''' Links or unlinks each server group in the collection with the given server. The outcome
    ''' depends on each group's SyncFlag, and the collection is left holding only the groups that
    ''' are still linked.
    ''' </summary>
    Public Overrides Function SyncCollection_ServerGroups(ByVal serverGroups As ServerGroupCollection, ByVal server As Server) As Boolean
        ' Disposing the command at End Using covers both the normal return and the FBException
        ' path. The connection is not opened here, so it must already be open for ExecuteNonQuery
        ' to succeed.
        Using cmd As New SqlCommand
            Dim removeList As New List(Of ServerGroup)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_ServerGroup_Server_Sync"

            ' Parameters are added once and reused for every item. ServerID stays the same for the
            ' whole loop, and only ServerGroupID and SyncFlag change per row.
            cmd.Parameters.Add("ServerID", SqlDbType.Int)
            cmd.Parameters("ServerID").Direction = ParameterDirection.Input
            cmd.Parameters("ServerID").Value = server.ServerID

            cmd.Parameters.Add("ServerGroupID", SqlDbType.Int)
            cmd.Parameters("ServerGroupID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input


            For Each myServerGroup As ServerGroup In serverGroups
                cmd.Parameters("ServerGroupID").Value = myServerGroup.ServerGroupID
                ' The enum is sent as its integer value. It is set before the NoChange test, but
                ' only executed rows ever use it.
                cmd.Parameters("SyncFlag").Value = myServerGroup.SyncFlag
                ' NoChange items make no database call at all, so an unchanged collection of any
                ' size costs nothing.
                If myServerGroup.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        cmd.ExecuteNonQuery()
                        ' A deleted link must also leave the in-memory collection. The item is
                        ' only recorded here, because removing it now would change the collection
                        ' while For Each is still walking it.
                        If myServerGroup.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myServerGroup)
                        End If

                        ' The flag is reset only after the call succeeds. If the same collection
                        ' is synced again, this item is skipped.
                        myServerGroup.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        ' The first failure stops the loop. Earlier items have already been
                        ' written and reset, and because this throw skips the removal step, any
                        ' earlier Delete items stay in the collection with the NoChange flag.
                        Throw New FBException(ErrorCodes.ServerGroup_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myServerGroup

            ' Runs only after every changed item has been sent without error.
            If removeList.Count > 0 Then
                For Each myServerGroup As ServerGroup In removeList
                    serverGroups.Remove(myServerGroup)
                Next
            End If

            ' The result is True whenever the method returns; failures arrive only as FBException.
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Mirror of SyncCollection_ServerGroups from the server side. It calls the same procedure, but
    ''' here the group ID is fixed and the server ID varies per item.
    ''' </summary>
    Public Overrides Function SyncCollection_Servers(ByVal servers As ServerCollection, ByVal serverGroup As ServerGroup) As Boolean
        Using cmd As New SqlCommand
            Dim removeList As New List(Of Server)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_ServerGroup_Server_Sync"


            cmd.Parameters.Add("ServerGroupID", SqlDbType.Int)
            cmd.Parameters("ServerGroupID").Direction = ParameterDirection.Input
            cmd.Parameters("ServerGroupID").Value = serverGroup.ServerGroupID

            cmd.Parameters.Add("ServerID", SqlDbType.Int)
            cmd.Parameters("ServerID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input


            ' For example, with three servers flagged NoChange, Delete and another non-NoChange
            ' value, two calls run and the collection ends with two servers, both flagged
            ' NoChange.
            For Each myServer As Server In servers
                cmd.Parameters("ServerID").Value = myServer.ServerID
                cmd.Parameters("SyncFlag").Value = myServer.SyncFlag
                If myServer.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        cmd.ExecuteNonQuery()
                        If myServer.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myServer)
                        End If

                        myServer.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        ' The original exception is passed into the FBException, so the database
                        ' error stays reachable from the caller.
                        Throw New FBException(ErrorCodes.Server_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myServer

            ' Deferred removal, as in the server group method; it is skipped entirely when nothing
            ' was deleted.
            If removeList.Count > 0 Then
                For Each myServer As Server In removeList
                    servers.Remove(myServer)
                Next
            End If

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Applies each user's SyncFlag to their membership in the given group. It uses the same
    ''' flag-driven pattern, with GroupID fixed and UserID changing per user.
    ''' </summary>
    Public Overrides Function SyncCollection_Users(ByVal collection As UserCollection, ByVal group As Group) As Boolean
        Using cmd As New SqlCommand
            Dim removeList As New List(Of User)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Group_User_Sync"

            cmd.Parameters.Add("UserID", SqlDbType.Int)
            cmd.Parameters("UserID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("GroupID", SqlDbType.Int)
            cmd.Parameters("GroupID").Direction = ParameterDirection.Input
            ' The group ID is bound once, before the loop, because every call in this method
            ' concerns the same group.
            cmd.Parameters("GroupID").Value = group.GroupID

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input


            For Each myUser As User In collection
                cmd.Parameters("UserID").Value = myUser.UserID
                cmd.Parameters("SyncFlag").Value = myUser.SyncFlag
                If myUser.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        ' A failure here is wrapped with the user sync error code. Users processed
                        ' before it keep their reset flags.
                        cmd.ExecuteNonQuery()
                        If myUser.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myUser)
                        End If

                        myUser.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(ErrorCodes.User_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myUser

            ' Users whose link was deleted leave the collection only after the whole loop has
            ' succeeded.
            If removeList.Count > 0 Then
                For Each myUser As User In removeList
                    collection.Remove(myUser)
                Next
            End If

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Saves every eform data row in the collection, whatever its SyncFlag, with one
    ''' FB_EformData_Save call per row. Each row supplies its own DocumentID, so the document
    ''' argument does not take part in the call.
    ''' </summary>
    Public Overrides Function SyncCollection_EformData(ByVal collection As EformDataCollection, ByVal document As Document) As Boolean
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_EformData_Save"
            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("FilledDate", SqlDbType.DateTime)
            cmd.Parameters("FilledDate").Direction = ParameterDirection.Input
            cmd.Parameters.Add("FieldName", SqlDbType.VarChar, 500)
            cmd.Parameters("FieldName").Direction = ParameterDirection.Input
            ' A size of -1 declares the field value as varchar(max), so long values are not cut to
            ' a fixed length.
            cmd.Parameters.Add("FieldValue", SqlDbType.VarChar, -1)
            cmd.Parameters("FieldValue").Direction = ParameterDirection.Input
            cmd.Parameters.Add("ProcessID", SqlDbType.Int)
            cmd.Parameters("ProcessID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("Separator", SqlDbType.VarChar, 50)
            cmd.Parameters("Separator").Direction = ParameterDirection.Input
            cmd.Parameters.Add("LastUpdated", SqlDbType.DateTime, 50)
            cmd.Parameters("LastUpdated").Direction = ParameterDirection.Input
            cmd.Parameters.Add("LastUpdatedBy", SqlDbType.Int, 50)
            cmd.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
            ' No flag is read or reset here. A second call with the same collection saves every
            ' row again.
            For Each myrow As EformData In collection
                cmd.Parameters("DocumentID").Value = myrow.DocumentID
                cmd.Parameters("FilledDate").Value = myrow.FilledDate
                cmd.Parameters("FieldName").Value = myrow.FieldName
                cmd.Parameters("FieldValue").Value = myrow.FieldValue
                cmd.Parameters("ProcessID").Value = myrow.ProcessID
                cmd.Parameters("Separator").Value = myrow.Separator
                cmd.Parameters("LastUpdated").Value = myrow.LastUpdated
                cmd.Parameters("LastUpdatedBy").Value = myrow.LastUpdatedBy
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' The first failing row stops the loop; rows before it have already been
                    ' saved.
                    Throw New FBException(ErrorCodes.EformData_Edit_Custom_Error, ex)
                End Try
            Next
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Replaces a document's eform detail rows in two phases: first a single delete call for the
    ''' document, then one save per row not flagged Delete. Delete-flagged rows are dealt with
    ''' simply by not saving them again after the delete call.
    ''' </summary>
    Public Overrides Function SyncCollection_EformDetail(ByVal collection As EformDetailCollection, ByVal document As Document) As Boolean
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_EformDetail_Delete"

            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            ' This first command uses the document argument's ID, while the save phase below uses
            ' each row's own DocumentID.
            cmd.Parameters("DocumentID").Value = document.DocumentID
            cmd.Parameters.Add("Row", SqlDbType.Int)
            cmd.Parameters("Row").Direction = ParameterDirection.Input
            ' Row 0 and an empty FieldName are the fixed values this method always passes. The
            ' delete runs once, before any save, whatever the collection holds.
            cmd.Parameters("Row").Value = 0
            cmd.Parameters.Add("FieldName", SqlDbType.VarChar, 500)
            cmd.Parameters("FieldName").Direction = ParameterDirection.Input
            cmd.Parameters("FieldName").Value = String.Empty
            Try
                ' The delete must finish before the save phase begins, because the saves that
                ' follow depend on it; a failure here throws before any row is saved.
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw New FBException(ErrorCodes.EFormDetail_Delete_Custom_Error, ex)
            End Try
        End Using
        ' A second, separate command is built for the saves, so the parameter set of the delete
        ' call does not carry over.
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_EformDetail_Save"
            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("FilledDate", SqlDbType.DateTime)
            cmd.Parameters("FilledDate").Direction = ParameterDirection.Input
            cmd.Parameters.Add("FieldName", SqlDbType.VarChar, 500)
            cmd.Parameters("FieldName").Direction = ParameterDirection.Input
            cmd.Parameters.Add("FieldValue", SqlDbType.VarChar, -1)
            cmd.Parameters("FieldValue").Direction = ParameterDirection.Input
            cmd.Parameters.Add("Row", SqlDbType.Int)
            cmd.Parameters("Row").Direction = ParameterDirection.Input
            cmd.Parameters.Add("LastUpdated", SqlDbType.DateTime)
            cmd.Parameters("LastUpdated").Direction = ParameterDirection.Input
            cmd.Parameters.Add("LastUpdatedBy", SqlDbType.Int)
            cmd.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
            For Each myrow As EformDetail In collection
                ' Rows flagged Delete are only skipped, and flags are not reset. The collection
                ' itself is not changed by this method.
                If myrow.SyncFlag <> Enums.ObjectSyncFlag.Delete Then
                    cmd.Parameters("DocumentID").Value = myrow.DocumentID
                    cmd.Parameters("FilledDate").Value = myrow.FilledDate
                    cmd.Parameters("FieldName").Value = myrow.FieldName
                    cmd.Parameters("FieldValue").Value = myrow.FieldValue
                    ' Row and FieldName are both sent, which lets several rows hold the same field
                    ' name within one document.
                    cmd.Parameters("Row").Value = myrow.Row
                    cmd.Parameters("LastUpdated").Value = myrow.LastUpdated
                    cmd.Parameters("LastUpdatedBy").Value = myrow.LastUpdatedBy
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw New FBException(ErrorCodes.EformData_Edit_Custom_Error, ex)
                    End Try
                End If
            Next
            Return True
        End Using
    End Function

    ''' <summary>
    ''' First delete calls for the words flagged Delete, then one save call per remaining word.
    ''' The document argument is not used; each word supplies its own DocumentID.
    ''' </summary>
    Public Overrides Function SyncCollection_Words(ByVal collection As WordCollection, ByVal document As Document) As Boolean
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Word_Delete"
            ' Only MultiID receives a value in this method; WordID and DocumentID are declared but
            ' left unassigned for every delete call.
            cmd.Parameters.Add("WordID", SqlDbType.Int)
            cmd.Parameters("WordID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            cmd.Parameters("MultiID").Direction = ParameterDirection.Input

            ' Builds a list of IDs with a trailing comma after each one. For example, IDs 12 and
            ' 345 give "12,345,".
            Dim mymulti As String = String.Empty

            For Each myWord As Word In collection
                If myWord.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                    Dim myID As String = myWord.ID.ToString + ","
                    ' The check keeps each batch within the 4000-character parameter size. For
                    ' example, with 3998 characters already gathered and "17," next, the total of
                    ' 4001 sends the 3998-character batch first, and the new batch then starts as
                    ' "17,".
                    If mymulti.Length + myID.Length > 4000 Then
                        cmd.Parameters("MultiID").Value = mymulti
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            Throw New FBException(ErrorCodes.EformData_Edit_Custom_Error, ex)
                        End Try
                        ' The batch just sent is cleared before this word's ID is appended below,
                        ' so no ID is sent twice or lost.
                        mymulti = String.Empty
                    End If
                    mymulti += myID
                End If
            Next

            ' The delete call runs even when no word is flagged. Longer lists are sent in several
            ' calls of at most 4000 characters each.
            cmd.Parameters("MultiID").Value = mymulti
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw New FBException(ErrorCodes.EformData_Edit_Custom_Error, ex)
            End Try
        End Using

        ' The save phase runs only after all delete calls have succeeded, and it skips the same
        ' Delete-flagged words.
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Word_Save"
            cmd.Parameters.Add("WordID", SqlDbType.Int)
            cmd.Parameters("WordID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Top", SqlDbType.Int)
            cmd.Parameters("Top").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Left", SqlDbType.Int)
            cmd.Parameters("Left").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Width", SqlDbType.Int)
            cmd.Parameters("Width").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Height", SqlDbType.Int)
            cmd.Parameters("Height").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Page", SqlDbType.Int)
            cmd.Parameters("Page").Direction = ParameterDirection.Input

            cmd.Parameters.Add("Word", SqlDbType.VarChar, 250)
            cmd.Parameters("Word").Direction = ParameterDirection.Input

            For Each myWord As Word In collection
                If myWord.SyncFlag <> Enums.ObjectSyncFlag.Delete Then
                    ' An existing word ID is sent with every save. The result of the save is not
                    ' read back, so any ID the procedure assigns never reaches the Word object.
                    cmd.Parameters("WordID").Value = myWord.ID
                    cmd.Parameters("DocumentID").Value = myWord.DocumentID()
                    cmd.Parameters("Top").Value = myWord.Top()
                    cmd.Parameters("Left").Value = myWord.Left()
                    cmd.Parameters("Width").Value = myWord.Width()
                    cmd.Parameters("Height").Value = myWord.Height()
                    cmd.Parameters("Page").Value = myWord.Page()
                    ' The Word parameter takes the value of buv(), limited to 250 characters by
                    ' the parameter size.
                    cmd.Parameters("Word").Value = myWord.buv()
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw New FBException(ErrorCodes.EformData_Edit_Custom_Error, ex)
                    End Try
                End If
            Next
            Return True
        End Using

    End Function

    ''' <summary>
    ''' Applies each checklist entry's SyncFlag to its link with the given routed item. It uses the
    ''' same flag-driven pattern as the membership syncs, with RoutedItemID fixed for the whole
    ''' loop.
    ''' </summary>
    Public Overrides Function SyncCollection_ChecklistCompletes(ByVal collection As RouteStepChecklistCompletes, ByVal routedItem As RoutedItem) As Boolean
        Using cmd As New SqlCommand
            Dim removeList As New List(Of RouteStepChecklist)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_RouteStepChecklist_RoutedItemChecklist_Sync"

            cmd.Parameters.Add("UserID", SqlDbType.Int)
            cmd.Parameters("UserID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("RoutedItemID", SqlDbType.Int)
            cmd.Parameters("RoutedItemID").Direction = ParameterDirection.Input
            cmd.Parameters("RoutedItemID").Value = routedItem.RoutedItemID

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input

            cmd.Parameters.Add("RouteStepChecklistID", SqlDbType.Int)
            cmd.Parameters("RouteStepChecklistID").Direction = ParameterDirection.Input


            For Each myChecklistComplete As RouteStepChecklist In collection
                ' The entry's CreatedBy value is what the procedure receives as UserID, set per
                ' entry along with the flag and checklist ID.
                cmd.Parameters("UserID").Value = myChecklistComplete.CreatedBy
                cmd.Parameters("SyncFlag").Value = myChecklistComplete.SyncFlag
                cmd.Parameters("RouteStepChecklistID").Value = myChecklistComplete.RouteStepChecklistID
                If myChecklistComplete.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        cmd.ExecuteNonQuery()

                        ' Delete-flagged entries are removed from the collection after the loop,
                        ' so the collection keeps only the entries that remain linked.
                        If myChecklistComplete.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myChecklistComplete)
                        End If

                        myChecklistComplete.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        ' The error code passed here is the one used by the user sync method.
                        Throw New FBException(ErrorCodes.User_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myChecklistComplete


            ' As in the other syncs, removal is deferred until every changed entry has been sent
            ' without error.
            If removeList.Count > 0 Then
                For Each myChecklistComplete As RouteStepChecklist In removeList
                    collection.Remove(myChecklistComplete)
                Next
            End If

            Return True
        End Using
    End Function
#End Region

#Region "FormCategories AND EForms"

    ''' <summary>
    ''' Links or unlinks form categories for one eform. It calls the same procedure as
    ''' SyncCollection_Eforms, with EformID fixed and FormCategoryID taken from each category.
    ''' </summary>
    Public Overrides Function SyncCollection_FormCategories(ByVal collection As FormCategoryCollection, ByVal eform As Eform) As Boolean
        Using cmd As New SqlCommand
            Dim removeList As New List(Of FormCategory)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_FormCategory_Eform_Sync"

            cmd.Parameters.Add("EformID", SqlDbType.Int)
            cmd.Parameters("EformID").Direction = ParameterDirection.Input
            cmd.Parameters("EformID").Value = eform.EformID

            cmd.Parameters.Add("FormCategoryID", SqlDbType.Int)
            cmd.Parameters("FormCategoryID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input


            For Each myFormCategory As FormCategory In collection
                cmd.Parameters("FormCategoryID").Value = myFormCategory.FormCategoryID
                cmd.Parameters("SyncFlag").Value = myFormCategory.SyncFlag
                ' Categories with the NoChange flag are skipped without a call, and every other
                ' flag value is passed to the procedure as is.
                If myFormCategory.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        cmd.ExecuteNonQuery()
                        If myFormCategory.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myFormCategory)
                        End If

                        myFormCategory.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(ErrorCodes.FormCategory_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myFormCategory

            ' The loop variable's name does not match its type, but it holds form categories
            ' removed after a Delete.
            If removeList.Count > 0 Then
                For Each myServerGroup As FormCategory In removeList
                    collection.Remove(myServerGroup)
                Next
            End If

            Return True
        End Using
    End Function

    ''' <summary>
    ''' The reverse side of the form category link. FormCategoryID is fixed and each eform supplies
    ''' its own EformID and SyncFlag to the shared procedure.
    ''' </summary>
    Public Overrides Function SyncCollection_Eforms(ByVal collection As EformCollection, ByVal formCategory As FormCategory) As Boolean
        Using cmd As New SqlCommand
            Dim removeList As New List(Of Eform)
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_FormCategory_Eform_Sync"

            cmd.Parameters.Add("FormCategoryID", SqlDbType.Int)
            cmd.Parameters("FormCategoryID").Direction = ParameterDirection.Input
            cmd.Parameters("FormCategoryID").Value = formCategory.FormCategoryID

            cmd.Parameters.Add("EformID", SqlDbType.Int)
            cmd.Parameters("EformID").Direction = ParameterDirection.Input

            cmd.Parameters.Add("SyncFlag", SqlDbType.Int)
            cmd.Parameters("SyncFlag").Direction = ParameterDirection.Input


            For Each myEform As Eform In collection
                cmd.Parameters("EformID").Value = myEform.EformID
                cmd.Parameters("SyncFlag").Value = myEform.SyncFlag
                If myEform.SyncFlag <> Enums.ObjectSyncFlag.NoChange Then
                    Try
                        ' The database change comes first. An eform joins the removal list and has
                        ' its flag reset only after its call returns without error.
                        cmd.ExecuteNonQuery()
                        If myEform.SyncFlag = Enums.ObjectSyncFlag.Delete Then
                            removeList.Add(myEform)
                        End If

                        myEform.SyncFlag = Enums.ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(ErrorCodes.Eform_Sync_Custom_Error, ex)
                    End Try
                End If
            Next myEform

            ' After this step the collection holds only eforms still linked to the category, all
            ' flagged NoChange.
            If removeList.Count > 0 Then
                For Each myEform As Eform In removeList
                    collection.Remove(myEform)
                Next
            End If

            Return True
        End Using
    End Function
#End Region
End Class
End Namespace
