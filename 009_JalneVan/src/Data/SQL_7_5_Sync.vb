Imports System.Data.SqlClient
Imports JalneVan.Business
Imports Core.Models.Enums
Imports JalneVan.Interfaces
Imports JalneVan.Plugin.Models

Namespace Data

Partial Public Class SQL_7_5
    Inherits BaseData
    Implements Runtime.Serialization.ISerializable
    Implements iGetAppliedGroup


#Region "Class Level Variables"
#End Region

#Region "Synchronization Functions"
    Public Overrides Function SyncCollection_Clipboard(ByVal collection As FileCollection, ByVal user As User) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Files add/removes in Clipboard
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            ' Deleted entries are gathered here and removed after the loop, so the collection is
            ' not changed while For Each walks it.
            Dim removeItems As New List(Of File)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Clipboard_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("UserID", SqlDbType.Int)
            sqlComm.Parameters("UserID").Direction = ParameterDirection.Input
            sqlComm.Parameters("UserID").Value = user.UserID

            ' The parameters are created once and only their values change per entry, so one
            ' command serves every call in the loop.
            sqlComm.Parameters.Add("FileID", SqlDbType.Int)
            sqlComm.Parameters("FileID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each File entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each docfile As File In collection
                sqlComm.Parameters("FileID").Value = docfile.FileID
                sqlComm.Parameters("SyncFlag").Value = docfile.SyncFlag
                ' Values are assigned above for every entry, but only flagged entries reach the
                ' database.
                If docfile.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        ' Each flagged entry is its own proc call. If one fails, the calls for
                        ' earlier entries have already run.
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted file. Do want to remove them from the collection.
                        If docfile.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(docfile)
                        End If

                        ' The flag is cleared only after a successful call, so the entry that
                        ' fails keeps its flag. Entries handled before it are already NoFlag, and
                        ' the deleted ones among them stay in the collection because the throw
                        ' skips the removal below.
                        docfile.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        ' Failures are reported under the same clipboard error code whether the
                        ' flag was an add or a delete. The original exception is kept inside.
                        Throw New FBException(FBEnumerations.ErrorCodes.Clipboard_Add_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As File In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            ' Every path either returns True or throws, so this method never returns False. The
            ' same holds for every sync method here.
            Return True
        End Using
    End Function

    Public Overrides Function SyncCollection_SubDividersClipboard(ByVal collection As SubDividerCollection, ByVal user As User) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of SubDivider)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            ' This is the same proc as SyncCollection_Clipboard, with an extra DocumentID. Each
            ' row sends a file ID and a document ID together.
            sqlComm.CommandText = "FB_Clipboard_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("UserID", SqlDbType.Int)
            sqlComm.Parameters("UserID").Direction = ParameterDirection.Input
            sqlComm.Parameters("UserID").Value = user.UserID

            sqlComm.Parameters.Add("FileID", SqlDbType.Int)
            sqlComm.Parameters("FileID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("DocumentID", SqlDbType.Int)
            sqlComm.Parameters("DocumentID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input


            'Call the proc for each SubDivider entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each subDivider As SubDivider In collection
                ' All three values are set for every subdivider, but only flagged ones are sent.
                sqlComm.Parameters("DocumentID").Value = subDivider.DocumentId
                sqlComm.Parameters("FileID").Value = subDivider.FileId
                sqlComm.Parameters("SyncFlag").Value = subDivider.SyncFlag
                If subDivider.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted subdivider. Do want to remove them from the collection.
                        If subDivider.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(subDivider)
                        End If

                        ' This is cleared only on success. On failure, subdividers handled earlier
                        ' are NoFlag and their deleted ones remain in the collection.
                        subDivider.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Clipboard_Add_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As SubDivider In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function


    Public Overrides Function SyncCollection_Dividers(ByVal collection As SyncGroupDividerCollection, ByVal group As Group) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Divider add/removes in Divider Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************

        Dim removeItems As New List(Of Divider)
        Dim sb As New System.Text.StringBuilder 'used to create the divider id, action and access list.
        Dim dividerChanged As Boolean


        dividerChanged = False

        'Build the list from each Divider entry and note whether any SyncFlag is not ObjectSyncFlag.NoChange
        For Each divider As Divider In collection
            ' Every entry goes into the list, including unchanged ones with their NoFlag value. A
            ' single changed entry is enough to send the whole list in one call.
            If divider.SyncFlag <> ObjectSyncFlag.NoChange Then dividerChanged = True
            'params are bein passed int he format (dividerID.ActionToDo.Access,)'E.g. "23.1.2," (always delimted with the "." and the ","
            sb.AppendFormat("{0}.{1}.{2},", divider.DividerID, Convert.ToInt32(divider.SyncFlag), Convert.ToInt32(divider.Access))
            If divider.SyncFlag = ObjectSyncFlag.Deleted Then
                removeItems.Add(divider) 'Don't want to queue up deleted divider. Do want to remove them from the collection.
            End If
            ' Flags are cleared while the list is being built, before the proc runs. If the call
            ' below fails, every entry is already NoFlag and no deleted entry has been removed, so
            ' calling this method again finds nothing changed and sends nothing.
            divider.SyncFlag = ObjectSyncFlag.NoChange
        Next

        ' If no entry is flagged, or the collection is empty, no command is created and nothing
        ' reaches the database. The method still returns True.
        If dividerChanged Then
            Try
                'And now the data layer peeps ake the call.
                Using sqlComm As New SqlCommand
                    'Create the SQL connection string        
                    sqlComm.Connection = MDataConn

                    'Create the SQL Command String
                    sqlComm.CommandTimeout = MCommandTimeout
                    sqlComm.CommandType = System.Data.CommandType.StoredProcedure
                    sqlComm.CommandText = "FB_Group_Divider_Sync"

                    'Set up the SQL Parameters
                    sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
                    sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input
                    sqlComm.Parameters("GroupID").Value = group.GroupID

                    ' Size -1 maps to varchar(max), so a long list is not cut off. Divider 23 with
                    ' flag value 1 and access 2, followed by divider 24 with flag value 0 and
                    ' access 1, gives "23.1.2,24.0.1," with a trailing comma.
                    sqlComm.Parameters.Add("DotSeparatedDividerAccess", SqlDbType.VarChar, -1)
                    sqlComm.Parameters("DotSeparatedDividerAccess").Direction = ParameterDirection.Input
                    sqlComm.Parameters("DotSeparatedDividerAccess").Value = sb.ToString

                    sqlComm.ExecuteNonQuery()

                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Divider_Sync_Custom_Error, ex, Nothing)
            End Try
        End If
        ' This line is reached only if the call above succeeded or was skipped. When it fails, the
        ' exception leaves deleted dividers in the collection.
        For Each removeItem As Divider In removeItems
            collection.Remove(removeItem)
        Next


        Return True

    End Function

    ''' <summary>
    ''' The GroupCollection overloads are told apart by their second argument: user, report or
    ''' project.
    ''' </summary>
    Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal user As User) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Groups add/removes in Search Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Group_User_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("UserID", SqlDbType.Int)
            sqlComm.Parameters("UserID").Direction = ParameterDirection.Input
            sqlComm.Parameters("UserID").Value = user.UserID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input
            ' GroupAdmin is sent as a bit with every group row the proc receives, whatever that
            ' row's flag.
            sqlComm.Parameters.Add("GroupAdmin", SqlDbType.Bit)
            sqlComm.Parameters("GroupAdmin").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                sqlComm.Parameters("GroupID").Value = group.GroupID
                sqlComm.Parameters("SyncFlag").Value = group.SyncFlag
                sqlComm.Parameters("GroupAdmin").Value = group.GroupAdmin
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted group. Do want to remove them from the collection.
                        If group.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(group)
                        End If

                        ' This is cleared only after a successful call. The group that fails keeps
                        ' its flag, and earlier deleted groups stay in the collection.
                        group.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function
    Public Overrides Function SyncCollection_Groups(ByVal collection As SyncPluginGroupCollection, ByVal plugin As Plugin) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Groups add/removes in Search Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Plugin_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("PluginID", SqlDbType.Int)
            sqlComm.Parameters("PluginID").Direction = ParameterDirection.Input
            ' PluginID stays fixed for the whole loop, and only GroupID and SyncFlag change per
            ' group.
            sqlComm.Parameters("PluginID").Value = plugin.PluginID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                sqlComm.Parameters("GroupID").Value = group.GroupID
                sqlComm.Parameters("SyncFlag").Value = group.SyncFlag
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted group. Do want to remove them from the collection.
                        If group.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(group)
                        End If

                        ' The group that fails keeps its flag. Earlier groups are already NoFlag,
                        ' and their deleted entries are not removed.
                        group.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function
    Public Overrides Function SyncCollection_Groups(ByVal collection As SyncWidgetGroupCollection, ByVal widget As Widget) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Groups add/removes in Search Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Widget_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("WidgetID", SqlDbType.Int)
            sqlComm.Parameters("WidgetID").Direction = ParameterDirection.Input
            ' WidgetID stays fixed for the loop, and each flagged group is its own call.
            sqlComm.Parameters("WidgetID").Value = widget.WidgetID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                sqlComm.Parameters("GroupID").Value = group.GroupID
                sqlComm.Parameters("SyncFlag").Value = group.SyncFlag
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted group. Do want to remove them from the collection.
                        If group.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(group)
                        End If

                        ' The group that fails keeps its flag. Earlier deleted groups stay in the
                        ' collection.
                        group.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Syncronize filerelations sent in from the bussiness layer agains the database.  
    ''' </summary>
    ''' <param name="collection">A sunched collection of filerelations and their relavant sync flag.</param>
    ''' <param name="fileRelation">The parent object (fileRelation)</param>
    ''' <returns>bool</returns>
    Public Overrides Function SyncCollection_Groups(ByVal collection As SyncFileRelationGroupCollection, ByVal fileRelation As FileRelation) As Boolean
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_FileRelations_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("FileRelationID", SqlDbType.Int)
            sqlComm.Parameters("FileRelationID").Direction = ParameterDirection.Input
            ' FileRelationID stays fixed, and each flagged group is sent as its own call.
            sqlComm.Parameters("FileRelationID").Value = fileRelation.FileRelationID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                sqlComm.Parameters("GroupID").Value = group.GroupID
                sqlComm.Parameters("SyncFlag").Value = group.SyncFlag
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted group. Do want to remove them from the collection.
                        If group.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(group)
                        End If

                        ' The group that fails keeps its flag. Earlier deleted groups are not
                        ' removed.
                        group.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Syncronize Eforms sent in from the bussiness layer agains the database.  
    ''' </summary>
    ''' <param name="collection">A sunched collection of Eforms and their relavant sync flag.</param>
    ''' <returns>bool</returns>
    Public Overrides Function SyncCollection_Groups(ByVal collection As EFormGroupCollection, ByVal eform As Eform) As Boolean
        Using sqlComm As New SqlCommand
            ' Deletion tracks EformGroup entries, not the parent eform.
            Dim removeItems As New List(Of EformGroup)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_EForm_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("ParentEformID", SqlDbType.Int)
            sqlComm.Parameters("ParentEformID").Direction = ParameterDirection.Input
            ' The parent eform ID stays fixed. Each row carries its own EFormID and Priority from
            ' the EformGroup entry.
            sqlComm.Parameters("ParentEformID").Value = eform.EformID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("EFormID", SqlDbType.Int)
            sqlComm.Parameters("EFormID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("Priority", SqlDbType.Int)
            sqlComm.Parameters("Priority").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each eformGroup As EformGroup In collection
                sqlComm.Parameters("GroupID").Value = eformGroup.GroupID
                sqlComm.Parameters("EFormID").Value = eformGroup.EformID
                ' Priority is sent for every flagged row, deletes included.
                sqlComm.Parameters("Priority").Value = eformGroup.Priority
                sqlComm.Parameters("SyncFlag").Value = eformGroup.SyncFlag
                If eformGroup.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted eform. Do want to remove them from the collection.
                        If eformGroup.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(eformGroup)
                        End If

                        ' The entry that fails keeps its flag. Earlier deleted entries stay in the
                        ' collection.
                        eformGroup.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        ' Eform failures use the shared group sync error code.
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As EformGroup In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function


    Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal report As Report) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Groups add/removes in Search Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Report_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("ReportID", SqlDbType.Int)
            sqlComm.Parameters("ReportID").Direction = ParameterDirection.Input
            ' ReportID stays fixed for the loop, and only GroupID and SyncFlag vary per call.
            sqlComm.Parameters("ReportID").Value = report.ReportID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Call the proc for each Group entry if the SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                sqlComm.Parameters("GroupID").Value = group.GroupID
                sqlComm.Parameters("SyncFlag").Value = group.SyncFlag
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then
                    Try
                        sqlComm.ExecuteNonQuery()

                        'Don't want to queue up deleted group. Do want to remove them from the collection.
                        If group.SyncFlag = ObjectSyncFlag.Deleted Then
                            removeItems.Add(group)
                        End If

                        ' The group that fails keeps its flag. Earlier deleted groups are not
                        ' removed.
                        group.SyncFlag = ObjectSyncFlag.NoChange
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, ex)
                    End Try
                End If
            Next

            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function
    Public Overrides Function SyncCollection_Groups(ByVal collection As GroupCollection, ByVal project As Project) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Groups add/removes in Search Tree
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Group)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            ' SyncCollection_Projects calls this same proc with the roles swapped. Here ProjectID
            ' is fixed and MultiID lists group IDs; there GroupID is fixed and MultiID lists
            ' project IDs.
            sqlComm.CommandText = "FB_Project_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("ProjectID", SqlDbType.Int)
            sqlComm.Parameters("ProjectID").Direction = ParameterDirection.Input
            sqlComm.Parameters("ProjectID").Value = project.ProjectID

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Multi sync additions
            Dim sb As New System.Text.StringBuilder
            Dim changed As Boolean = False


            'Build the list from each Group entry and note whether any SyncFlag is not ObjectSyncFlag.NoChange
            For Each group As Group In collection
                If group.SyncFlag <> ObjectSyncFlag.NoChange Then changed = True
                ' Pairs use an underscore, unlike the dot format of the divider list. Groups 7 and
                ' 9 with flag values 1 and 2 give "7_1,9_2,".
                sb.AppendFormat("{0}_{1},", group.GroupID, Convert.ToInt32(group.SyncFlag))
                If group.SyncFlag = ObjectSyncFlag.Deleted Then
                    removeItems.Add(group)
                End If
                ' Flags are cleared before the call. If the call fails, no entry keeps its flag
                ' and deleted groups stay in the collection, because the exception skips the
                ' removal below.
                group.SyncFlag = ObjectSyncFlag.NoChange
            Next

            ' MultiID is added and the proc is called only when at least one group is flagged. An
            ' empty or unchanged collection causes no database call.
            If changed Then
                Try

                    'Multi sync additions
                    sqlComm.Parameters.Add("MultiID", SqlDbType.VarChar, -1)
                    sqlComm.Parameters("MultiID").Direction = ParameterDirection.Input
                    sqlComm.Parameters("MultiID").Value = sb.ToString
                    sqlComm.ExecuteNonQuery()
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Project_Sync_Custom_Error, ex)
                End Try
            End If


            If removeItems.Count > 0 Then
                For Each removeItem As Group In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function
    Public Overrides Function SyncCollection_Projects(ByVal collection As ProjectCollection, ByVal group As Group) As Boolean
        '============================================================================================================
        ' Create date:      09/04/06
        ' Description:      Synchronize all Projects add/removes for a Group
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************
        Using sqlComm As New SqlCommand
            Dim removeItems As New List(Of Project)

            'Create the SQL connection string        
            sqlComm.Connection = MDataConn

            'Create the SQL Command String
            sqlComm.CommandTimeout = MCommandTimeout
            sqlComm.CommandType = System.Data.CommandType.StoredProcedure
            sqlComm.CommandText = "FB_Project_Group_Sync"

            'Set up the SQL Parameters
            sqlComm.Parameters.Add("ProjectID", SqlDbType.Int)
            sqlComm.Parameters("ProjectID").Direction = ParameterDirection.Input

            sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
            sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input
            sqlComm.Parameters("GroupID").Value = group.GroupID

            sqlComm.Parameters.Add("SyncFlag", SqlDbType.Int)
            sqlComm.Parameters("SyncFlag").Direction = ParameterDirection.Input

            'Multi sync additions
            Dim sb As New System.Text.StringBuilder
            Dim changed As Boolean = False

            'Build the list from each Project entry and note whether any SyncFlag is not ObjectSyncFlag.NoChange
            For Each project As Project In collection
                If project.SyncFlag <> ObjectSyncFlag.NoChange Then changed = True
                ' Projects 3 and 5 with flag values 2 and 0 give "3_2,5_0,". Unchanged projects
                ' are listed as well.
                sb.AppendFormat("{0}_{1},", project.ProjectID, Convert.ToInt32(project.SyncFlag))
                If project.SyncFlag = ObjectSyncFlag.Deleted Then
                    removeItems.Add(project)
                End If
                ' Flags are cleared before the proc runs. If the call fails, every project is
                ' already NoFlag and deleted ones are not removed.
                project.SyncFlag = ObjectSyncFlag.NoChange

            Next
            ' No flagged project means no MultiID parameter and no call.
            If changed Then
                Try
                    'Multi sync additions
                    sqlComm.Parameters.Add("MultiID", SqlDbType.VarChar, -1)
                    sqlComm.Parameters("MultiID").Direction = ParameterDirection.Input
                    sqlComm.Parameters("MultiID").Value = sb.ToString
                    sqlComm.ExecuteNonQuery()
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Project_Sync_Custom_Error, ex)
                End Try
            End If


            If removeItems.Count > 0 Then
                For Each removeItem As Project In removeItems
                    collection.Remove(removeItem)
                Next
            End If

            Return True
        End Using
    End Function

    Public Overrides Function SyncCollection_Separators(ByVal collection As SyncGroupSeparatorCollection, ByVal group As Group) As Boolean
        '============================================================================================================
        ' Create date:      July 2012
        ' Description:      Synchronize all Separator add/removes for a Group
        ' Inputs:           
        ' Returns:          Boolean
        '*************************************************************************************************************

        Dim removeItems As New List(Of Separator)
        Dim sb As New System.Text.StringBuilder 'used to create the separator id, action and access list.
        Dim separatorChanged As Boolean


        separatorChanged = False

        'Build the list from each Separator entry and note whether any SyncFlag is not ObjectSyncFlag.NoChange
        For Each separator As Separator In collection
            ' Every separator goes into the list, including unchanged ones. A single change sends
            ' the whole list.
            If separator.SyncFlag <> ObjectSyncFlag.NoChange Then separatorChanged = True
            'params are bein passed int he format (separatorID.ActionToDo.Access,)'E.g. "23.1.2," (always delimted with the "." and the ","
            sb.AppendFormat("{0}.{1}.{2},", separator.SeparatorID, Convert.ToInt32(separator.SyncFlag), Convert.ToInt32(separator.Access))
            If separator.SyncFlag = ObjectSyncFlag.Deleted Then
                removeItems.Add(separator) 'Don't want to queue up deleted separator. Do want to remove them from the collection.
            End If
            ' As in SyncCollection_Dividers, flags are cleared before the proc runs. If the call
            ' fails, every entry is already NoFlag and deleted separators stay in the collection.
            separator.SyncFlag = ObjectSyncFlag.NoChange
        Next

        ' If nothing is flagged, or the collection is empty, no command is built and the method
        ' returns True without a database call.
        If separatorChanged Then
            Try
                'And now the data layer peeps ake the call.
                Using sqlComm As New SqlCommand
                    'Create the SQL connection string        
                    sqlComm.Connection = MDataConn

                    'Create the SQL Command String
                    sqlComm.CommandTimeout = MCommandTimeout
                    sqlComm.CommandType = System.Data.CommandType.StoredProcedure
                    sqlComm.CommandText = "FB_Group_Separator_Sync"

                    'Set up the SQL Parameters
                    sqlComm.Parameters.Add("GroupID", SqlDbType.Int)
                    sqlComm.Parameters("GroupID").Direction = ParameterDirection.Input
                    sqlComm.Parameters("GroupID").Value = group.GroupID

                    ' Size -1 means varchar(max). Separator 8 with flag value 2 and access 1 gives
                    ' "8.2.1,".
                    sqlComm.Parameters.Add("DotSeparatedSeparatorAccess", SqlDbType.VarChar, -1)
                    sqlComm.Parameters("DotSeparatedSeparatorAccess").Direction = ParameterDirection.Input
                    sqlComm.Parameters("DotSeparatedSeparatorAccess").Value = sb.ToString

                    sqlComm.ExecuteNonQuery()

                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Separator_Sync_Custom_Error, ex, Nothing)
            End Try
        End If
        For Each removeItem As Separator In removeItems
            collection.Remove(removeItem)
        Next

        Return True

    End Function
#End Region
End Class
End Namespace
