' Synchronizes users and group memberships from Active Directory into the application's user and
' group records. ADSyncGroups resolves the directory path, pairs each application group with a
' directory group, and hands the pair to ADSyncGroup. ADSyncGroup walks the members recursively,
' creates or updates users, and flags departed members for deletion, which the caller then
' persists with Sync. ADSyncUsers starts instead from each user and rebuilds that user's group
' links from the directory groups it belongs to, while ADSyncAdmin promotes members of a given
' directory group to admin. New accounts get a random password while an email-check bypass is
' active, and the bypass is removed again in a Finally block; the resolved directory path is
' cached in m_ADPath across calls.
Imports System.Data.Entity
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports Core.Models.EntityModels
Imports Core.Models
Imports Core.Models.Enums
Imports System.Management.Automation
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml.XPath
Imports Xceed.Compression
Imports Xceed.FileSystem
Imports Core.Models.Configuration
Imports JalneVan.Business

Namespace Business
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog


        ''' <summary>
        ''' Returns a count of records saved for members of ADGroup. That count covers new admins
        ''' created, disabled accounts deactivated, and every existing enabled member saved, even
        ''' one already marked admin. For example, three members (one new, one disabled but known,
        ''' one existing admin) return 3.
        ''' </summary>
        Private Function ADSyncAdmin(ByVal ADGroup As DirectoryEntry) As Integer
            Dim ldUsersUpdated As Integer = 0
            Dim ADUsers As Object

            RaiseEvent Status("Getting Admin Group Users")

            Try
                ' Invoke calls the directory "Members" method and returns an enumerable of member
                ' objects; any failure is rethrown wrapped in FBException.
                ADUsers = ADGroup.Invoke("Members", Nothing)
            Catch ex As Exception
                Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
            End Try

            If ADUsers Is Nothing Then Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), New Exception("Could not get Users from Active Directory (ADUsers undefined)"), Me))

            For Each objADUser As Object In ADUsers

                ' Each member is wrapped in a DirectoryEntry that the Using block disposes before
                ' the next member.
                Using _ADUser As New DirectoryEntry(objADUser)
                ' The display name is the directory Name with the "CN=" prefix removed; for
                ' example "CN=Jane Roe" becomes "Jane Roe".
                Dim _Name As String = _ADUser.Name.Replace("CN=", String.Empty)
                Dim _UserName As String = ActiveDirectory.GetUserNameFromADObject(_ADUser)
                Dim _Email As String = ActiveDirectory.GetEmailFromADObject(_ADUser)
                Dim _DisabledUser As Boolean = Not ActiveDirectory.AccountEnabled(_ADUser)

                RaiseEvent Status("Synchronizing FBAdmin\" & _UserName & " from AD to FB")


                Dim AddUser As User = Nothing
                Dim tempUserCollection As New UserCollection
                Me.WireCollection(tempUserCollection)
                tempUserCollection.Filter.Name = _UserName
                Try
                    tempUserCollection.Fill()
                Catch ex As Exception
                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                End Try
                ' Only the first user the name filter returns is used; with no match, AddUser
                ' stays Nothing and the member counts as new.
                If tempUserCollection.Count > 0 Then AddUser = tempUserCollection(0)
                ' A disabled directory account that has no record here is never created; it falls
                ' through to the Else branch, which only reports it.
                If (AddUser Is Nothing And Not _DisabledUser) Then
                    RaiseEvent Status("Adding " & _UserName & " to FB")
                    AddUser = New User

                    With AddUser
                        .Name = _UserName
                        .DisplayName = _Name
                        .Email = _Email
                        .Admin = True
                        ' The private tag is set before Save so that the save goes through with
                        ' the email-bypass marker in place.
                        AddUser.m_PrivateTag = "BypassEmailChecks"
                        Try
                            ' A non-empty ThisTimeZone setting must convert to an integer;
                            ' otherwise the conversion error aborts the whole sync as an
                            ' FBException.
                            If Not String.IsNullOrEmpty(Settings.GetPropertyValue("ThisTimeZone")) Then .TimeZone = Convert.ToInt32(Settings.GetPropertyValue("ThisTimeZone"))
                        Catch ex As Exception
                            Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                        End Try
                        Try
                            Me.WireObject(AddUser)
                            ' The user is wired to this object before Save. The bypass and
                            ' password calls follow the save, so a new user receives a password
                            ' only once the record exists.
                            .Save()

                            ldUsersUpdated = ldUsersUpdated + 1
                            BypassEmailCheckForUser(AddUser)
                            SetPassword(AddUser, CreateRandomPassword())
                        Catch ex As Exception
                            Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                        Finally
                            ' The bypass capability is removed in Finally, so it is cleared
                            ' whether or not Save or SetPassword threw.
                            RemoveEmailBypassCheckCapForUser(AddUser)
                        End Try
                    End With

                Else
                    ' Name, display name and email are refreshed from the directory for every
                    ' matched user, whether disabled or not, before the branch below decides what
                    ' else changes.
                    If AddUser IsNot Nothing Then
                        With AddUser
                            .Name = _UserName
                            .DisplayName = _Name
                            .Email = _Email
                            AddUser.m_PrivateTag = "BypassEmailChecks"
                        End With
                    End If

                    If _DisabledUser Then

                        If AddUser IsNot Nothing Then
                            RaiseEvent Status("Removing " & _UserName & " from FB (Diabled in AD)")
                            ' A disabled directory account is deactivated by setting Status to 0
                            ' and saving, rather than by deleting the record.
                            AddUser.Status = 0

                            Try
                                AddUser.Save()
                                ldUsersUpdated = ldUsersUpdated + 1
                            Catch ex As Exception
                                Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                            End Try
                        Else
                            RaiseEvent Status(_UserName & " Disabled in AD and Not found in FB")
                        End If
                    Else

                        ' Reached only when the account is enabled and a record was found, so
                        ' AddUser is not Nothing here.
                        RaiseEvent Status(_UserName & " Found in FB (" & AddUser.Name & ")")
                        Try
                            ' Promotion also resets the password to a new random value. A user who
                            ' is already admin keeps their password but is still saved, so
                            ' directory name and email changes are stored.
                            If Not AddUser.Admin Then

                                RaiseEvent Status("Adding " & _UserName & " to Admin level in FB")
                                AddUser.Admin = True
                                BypassEmailCheckForUser(AddUser)
                                SetPassword(AddUser, CreateRandomPassword())
                            Else
                                RaiseEvent Status(_UserName & " already Admin level in FB")
                            End If

                            AddUser.Save()
                            ldUsersUpdated = ldUsersUpdated + 1
                        Catch ex As Exception
                            Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                        Finally
                            RemoveEmailBypassCheckCapForUser(AddUser)
                        End Try
                    End If
                End If
                End Using
            Next

            ' The shared Users collection is refilled so that this pass sees the records saved
            ' above.
            Me.Users.Fill()
            ' For each admin, the directory member list is enumerated again. Names are compared
            ' after trimming and uppercasing, and the scan stops at the first match.
            For Each FBUser As User In Users
                If FBUser.Admin Then
                    RaiseEvent Status("Verifying Admin status of " & FBUser.Name)
                    Dim foundADUser As Boolean = False
                    For Each objADUser As Object In ADUsers

                        Using _ADUser = New DirectoryEntry(objADUser)
                        Dim _DisabledUser As Boolean = Not ActiveDirectory.AccountEnabled(_ADUser)

                        If FBUser.Name.ToUpper.Trim = ActiveDirectory.GetUserNameFromADObject(_ADUser).ToUpper.Trim Then
                            foundADUser = True
                            Exit For
                        End If
                        End Using

                    Next

                End If
            Next

            Return ldUsersUpdated

        End Function

        ''' <summary>
        ''' Returns the total reported by ADSyncGroup across all matched groups. Groups with no
        ''' directory match, or whose uppercased name is in ADAdminGroups, are skipped without
        ''' error.
        ''' </summary>
        Public Function ADSyncGroups(ByVal FBGroups As GroupCollection, ByVal ADPath As String) As Integer
            ' The audit entry is written before any work, so it is recorded even when the sync
            ' later fails.
            LogActivityAudit(1, FBEnumerations.ObjectType.ADSyncGroups, LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.ADSync)

            Dim ldUsersUpdated As Integer = 0

            Dim AD As ActiveDirectory
            RaiseEvent Status("Filling Settings")
            Try
                ' Failure to fill settings is ignored; the later GetPropertyValue calls then fall
                ' under their own error handling.
                If Not Settings.Filled Then Settings.Fill()
            Catch ex As Exception
                'ignore
            End Try
            RaiseEvent Status("Getting AD Path")

            ' The path is resolved in order: the argument if it is non-blank, then the cached
            ' m_ADPath, then the ADPath setting (trimmed and uppercased). If all three are empty,
            ' ADPath stays blank and directory lookups proceed with it.
            If ADPath.Trim = String.Empty Then
                If m_ADPath.Trim = String.Empty Then
                    Try
                        m_ADPath = Settings.GetPropertyValue("ADPath").Trim.ToUpper
                    Catch ex As Exception
                        'If the global setting doesn't exist, just ignore and the sync will fail.
                    End Try
                End If
                ADPath = m_ADPath
            End If

            RaiseEvent Status("ADPath: " & ADPath)

            AD = New ActiveDirectory
            AD.ADPath = ADPath

            RaiseEvent Status("Checking group members")

            For Each FBGroup As Group In FBGroups
                Dim ADGroup As DirectoryEntry = Nothing
                RaiseEvent Status("Finding " & FBGroup.Name & " group in AD")

                Try
                    If Not ADAdminGroups.Contains(FBGroup.Name.ToUpper) Then
                        ' Any lookup failure is swallowed, leaving ADGroup as Nothing so the group
                        ' is reported as unmatched instead of stopping the loop.
                        ADGroup = AD.FindADGroup(FBGroup.Name)
                    End If
                Catch

                End Try
                If ADGroup Is Nothing Then
                    RaiseEvent Status(FBGroup.Name & " group was not matched to group in AD")
                Else
                    'Don't bother to get the Users from AD until we are sure that we have a matching group.
                    RaiseEvent Status("Clearing " & FBGroup.Name & " User list")
                    ' The user cache is cleared and the group's list emptied before Fill, so
                    ' ADSyncGroup compares against freshly loaded members.
                    Me.CacheTable_Clear(FBEnumerations.ObjectType.User)
                    FBGroup.Users.Clear()
                    RaiseEvent Status("Filling JalneVan Users from Group (" & FBGroup.Name & ")")

                    FBGroup.Users.Fill()

                    ' ADSyncGroup only marks changes on FBGroup.Users (adds and Delete flags);
                    ' nothing is removed from the group until Sync runs below.
                    ldUsersUpdated += ADSyncGroup(FBGroup, ADGroup)

                    RaiseEvent Status("Saving changes to " & FBGroup.Name & " User list")
                    Try
                        FBGroup.Users.Sync()
                    Catch ex As Exception
                        Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                    End Try
                End If
            Next


            Return ldUsersUpdated

        End Function

        ''' <summary>
        ''' ADGroup is late-bound, so Invoke("Members") works on any DirectoryEntry. Nested
        ''' directory groups are synced into the same FBGroup by calling this method again with the
        ''' same lists of seen user names and groups; a group already seen is not entered again.
        ''' </summary>
        Private Function ADSyncGroup(ByRef FBGroup As Group, ByVal ADGroup As Object, Optional ByVal existing As List(Of String) = Nothing, Optional ByVal seenGroups As List(Of Guid) = Nothing) As Integer
            Dim ldUsersUpdated As Integer = 0
            Dim outermost As Boolean = existing Is Nothing

            Dim ADUsers As Object
            RaiseEvent Status("Getting AD Group Users for " & FBGroup.Name)
            Try
                ADUsers = ADGroup.Invoke("Members", Nothing)
            Catch ex As Exception
                Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
            End Try

            If ADUsers Is Nothing Then Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), New Exception("Could not get Users from Active Directory (ADUsers undefined)"), Me))

            RaiseEvent Status("Synchronizing Group's User list from AD to FB")
            ' Collects the user names seen in this directory group and the groups nested in it. The
            ' removal pass at the end of the outermost call uses it.
            If outermost Then
                existing = New List(Of String)
                seenGroups = New List(Of Guid)
            End If
            ' The Guid is added before members are read, so a group that contains itself, directly
            ' or through nesting, is not entered again.
            seenGroups.Add(ADGroup.Guid)
            For Each objADUser As Object In ADUsers

                Using _ADUser As New DirectoryEntry(objADUser)
                ' Members whose schema class is "group", compared case-insensitively, are recursed
                ' into with the same lists. Their users therefore count as present in the outer
                ' group.
                If _ADUser.SchemaClassName.ToUpper = "GROUP" Then
                    If Not seenGroups.Contains(_ADUser.Guid) Then ldUsersUpdated += ADSyncGroup(FBGroup, _ADUser, existing, seenGroups)
                Else
                    Dim _Name As String = _ADUser.Name.Replace("CN=", String.Empty)
                    Dim _UserName As String = ActiveDirectory.GetUserNameFromADObject(_ADUser)
                    ' Every non-group member name is recorded, including disabled accounts. This
                    ' keeps the final pass from also flagging them; their removal is handled by
                    ' the disabled branch instead.
                    existing.Add(_UserName)
                    Dim _Email As String = ActiveDirectory.GetEmailFromADObject(_ADUser)
                    Dim _DisabledUser As Boolean = Not ActiveDirectory.AccountEnabled(_ADUser)

                    RaiseEvent Status("Synchronizing " & FBGroup.Name & "\" & _UserName & " from AD to FB")


                    ' The group's own list is checked first. Only when the user is not already a
                    ' member, and is enabled, does the code search all users by name.
                    Dim fbUser As User = FBGroup.Users.FindUser(_UserName)
                    If (fbUser Is Nothing And Not _DisabledUser) Then

                        Dim tempUserCollection As New UserCollection
                        Me.WireCollection(tempUserCollection)
                        tempUserCollection.Filter.Name = _UserName
                        Try
                            tempUserCollection.Fill()
                        Catch ex As Exception
                            Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                        End Try
                        ' A user who exists elsewhere but not in this group is reused rather than
                        ' created again, and then added to the group below.
                        If tempUserCollection.Count > 0 Then fbUser = tempUserCollection(0)
                        If (fbUser Is Nothing) Then

                            RaiseEvent Status("Adding " & _UserName & " to FB")
                            fbUser = New User

                            With fbUser
                                .Name = _UserName
                                .DisplayName = _Name
                                .Email = _Email
                                Try
                                    If Not String.IsNullOrEmpty(Settings.GetPropertyValue("ThisTimeZone")) Then .TimeZone = Convert.ToInt32(Settings.GetPropertyValue("ThisTimeZone"))
                                Catch ex As Exception
                                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                                End Try
                            End With
                            ' The new user goes into the wired temporary collection before Save;
                            ' the user is not yet part of FBGroup.Users until the Add below.
                            tempUserCollection.Add(fbUser)

                            Try
                                With fbUser
                                    .m_PrivateTag = "BypassEmailChecks"
                                    .Save()

                                    ' Only creation of a brand-new record is counted on this path.
                                    ' Adding an existing user to the group, or updating that user,
                                    ' does not increase the total.
                                    ldUsersUpdated += 1
                                    BypassEmailCheckForUser(fbUser)
                                    SetPassword(fbUser, CreateRandomPassword())
                                End With
                            Catch ex As Exception
                                Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                            Finally
                                ' The email bypass is removed in Finally, so it is cleared even
                                ' when Save or SetPassword throws.
                                RemoveEmailBypassCheckCapForUser(fbUser)
                            End Try
                        Else
                            With fbUser
                                .Name = _UserName
                                .DisplayName = _Name
                                .Email = _Email
                                Try
                                    .m_PrivateTag = "BypassEmailChecks"
                                    ' An existing user found outside the group is saved with the
                                    ' directory's name, display name and email before being
                                    ' linked.
                                    .Save()
                                Catch ex As Exception
                                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                                End Try
                            End With
                        End If
                        RaiseEvent Status("Adding " & fbUser.Name & " to " & FBGroup.Name)
                        FBGroup.Users.Add(fbUser)
                    Else
                        If _DisabledUser Then
                            If fbUser IsNot Nothing Then
                                RaiseEvent Status("Removing " & _UserName & " from group")
                                ' A disabled member is only flagged for Delete, which removes them
                                ' from the group when the caller runs Sync; their user record is
                                ' not deactivated here.
                                fbUser.SyncFlag = Enums.ObjectSyncFlag.Delete
                                ldUsersUpdated += 1
                            Else
                                RaiseEvent Status(_UserName & " Disabled in AD and Not found in FB")
                            End If
                        Else
                            ' Changes are written only when the display name differs. A changed
                            ' email with an unchanged display name is not saved on this path.
                            If fbUser.DisplayName <> _Name Then
                                RaiseEvent Status("Updating " & fbUser.Name & "'s Display Name to " & _Name)
                                With fbUser
                                    .Name = _UserName
                                    .DisplayName = _Name
                                    .Email = _Email
                                    .m_PrivateTag = "BypassEmailChecks"
                                    ' Admin can be granted here but never cleared: a user who is
                                    ' already admin stays admin.
                                    If Not .Admin Then
                                        .Admin = ADAdminGroups.Contains(FBGroup.Name.ToUpper)
                                    End If
                                End With

                                Try
                                    fbUser.Save()
                                    ldUsersUpdated += 1
                                Catch ex As Exception
                                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                                End Try

                            End If
                        End If
                    End If

                End If
                End Using
            Next

            ' Any group member not seen in the directory group or a group nested in it is flagged for
            ' deletion and removed by Sync. Names are compared without regard to case.
            For Each groupUser As User In FBGroup.Users
                ' The test is case-insensitive. For example, with existing = {"jdoe"}, member
                ' "JDOE" is kept and "asmith" is flagged Delete; users added earlier in this run
                ' are in existing and so survive. In nested calls, outermost is False, so nothing
                ' is flagged.
                If outermost AndAlso Not existing.Exists(Function(n) String.Equals(n, groupUser.Name, StringComparison.OrdinalIgnoreCase)) Then
                    groupUser.SyncFlag = Enums.ObjectSyncFlag.Delete
                End If
            Next

            Return ldUsersUpdated

        End Function

        ''' <summary>
        ''' Each user must have a directory account; a missing one throws and stops processing of
        ''' the remaining users. Group links are rebuilt from scratch each time: every current link
        ''' is flagged Delete, then links matching a directory group are restored or added.
        ''' </summary>
        Public Sub ADSyncUsers(ByVal Users As UserCollection, ByVal ADPath As String)
            For Each u As User In Users
                Dim IsAdmin As Boolean = False

                RaiseEvent Status("Getting AD Path")

                ' After the first iteration, ADPath holds the resolved value, so later users skip
                ' this lookup. Unlike ADSyncGroups, this path is trimmed but not uppercased.
                If ADPath.Trim = String.Empty Then
                    If m_ADPath.Trim = String.Empty Then
                        Try
                            m_ADPath = Settings.GetPropertyValue("ADPath").Trim
                        Catch ex As Exception
                            'If the global setting doesn't exist, just ignore and the sync will fail.
                        End Try
                    End If
                    ADPath = m_ADPath
                End If

                RaiseEvent Status("ADPath: " & ADPath)

                Dim AD As New ActiveDirectory
                AD.ADPath = ADPath

                Dim ADUser As DirectoryEntry
                Dim ADGroups As Object

                ADUser = Nothing
                RaiseEvent Status("Getting AD User")
                Try
                    ADUser = AD.FindADUser(u.Name)
                Catch ex As Exception
                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                End Try

                If ADUser Is Nothing Then Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), New Exception("Could not get Active Directory account for " & u.Name & " (Null) [" & u.Name & "]"), Me))

                RaiseEvent Status("Getting AD Groups")

                Try
                    ' "Groups" is called with an empty argument array and returns the directory
                    ' groups the account belongs to.
                    ADGroups = ADUser.Invoke("Groups", New Object(-1) {})
                Catch ex As Exception
                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                End Try

                If ADGroups Is Nothing Then Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), New Exception("Could not get Active Directory Groups for " & u.Name & " (ADGroups undefined)"), Me))

                Try
                    u.Groups.Fill()

                    For Each g As Group In u.Groups
                        ' for some reason extra groups are checked.. force them to false.
                        g.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
                    Next
                Catch ex As Exception
                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                End Try
                ' load all groups for comparison
                Me.Groups.Fill()
                For Each ADGroup As Object In ADGroups
                    Using _ADGroup As New DirectoryEntry(ADGroup)

                    ' special case if one of the group is FBADMIN, we'll set the admin status
                    If _ADGroup.Name.ToUpper = "CN=FBADMIN" Then
                        IsAdmin = True
                    End If

                    ' Directory names are uppercased and stripped of "CN=" before lookup, so
                    ' "CN=Sales" is searched as "SALES".
                    Dim fbGroup As Group = Me.Groups.FindGroup(_ADGroup.Name.ToUpper.Replace("CN=", String.Empty))

                    If fbGroup IsNot Nothing Then
                        ' For example, with current links Sales and Ops and directory groups
                        ' CN=Sales and CN=HR: Sales becomes NoChange, HR is added if an HR group
                        ' exists here, and Ops stays Delete.
                        Dim rel As Group = u.Groups.FindGroup(_ADGroup.Name.ToUpper.Replace("CN=", String.Empty))
                        If rel IsNot Nothing Then
                            rel.SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
                        Else
                            u.Groups.Add(fbGroup)
                        End If
                    Else
                        ' shouldn't happen, but if user is part of a group not yet sync'd, it will be skipped.
                    End If
                    End Using

                Next

                Try
                    ' Sync applies all flags in one step: links still marked Delete are removed
                    ' and added groups are linked.
                    u.Groups.Sync()
                Catch ex As Exception
                    Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                End Try

                ' The record is saved only when admin status differs from the directory. Unlike
                ' the group sync, this path can also revoke admin.
                If Not u.Admin = IsAdmin Then
                    ' something changed update the user record.
                    u.Admin = IsAdmin
                    Try
                        u.Save()
                    Catch ex As Exception
                        Throw (New FBException((FBEnumerations.ErrorCodes.Error_None), ex, Me))
                    End Try
                End If
            Next
        End Sub

        Public Function Login(ByVal UserName As String, ByVal Password As String) As Long
            ' Forwards with an empty GUID so that only the user name and password identify the
            ' caller.
            Return Login(UserName, Password, String.Empty)
        End Function

        Public Function Login(ByVal GUID As String) As Long
            ' Forwards with an empty user name and password so that only the GUID identifies the
            ' caller.
            Return Login(String.Empty, String.Empty, GUID)
        End Function

        Private Function Login(ByVal UserName As String, ByVal Password As String, ByVal GUID As String) As Long
            ' Both public overloads reach the four-argument Login through here, always passing
            ' "OM" as the last argument.
            Return Login(UserName, Password, GUID, "OM")
        End Function

        Private Shared Function CreateRandomPassword() As String
            ' The array holds 24 bytes (upper bound 23). 24 bytes Base64-encode to exactly 32
            ' characters with no padding, since 24 divides evenly by 3.
            Dim bytes(23) As Byte
            ' Bytes come from the cryptographic random generator, which is disposed right after
            ' filling the array.
            Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
                rng.GetBytes(bytes)
            End Using
            Return Convert.ToBase64String(bytes)
        End Function
    End Class
End Namespace
