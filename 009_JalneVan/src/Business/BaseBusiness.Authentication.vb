Imports System.IO
Imports System.Text.RegularExpressions
Imports JalneVan.Business.FBEnumerations
Imports SConvert = System.Convert
Imports JalneVan.Core.Models
Imports System.Linq
Imports JalneVan.Extensions
Imports System.Threading


Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region "   Methods"

    ''' <summary>
    ''' Holds the version auto-update, per-file field validation, user locking and user-switching
    ''' logic of the business base class. VerifyServerDLLVersion asks a web data source for its
    ''' version and, when it differs, downloads the server's library into a per-version folder under
    ''' local application data. It then writes a serialized command list and the embedded updater
    ''' executable to the temp folder and starts the updater. FileVerify checks each value of a file
    ''' against the field definitions of its parent project and collects messages in errMsg.
    ''' LockUser, AuthenticateEformUser and ChangeAuthentication share the m_LoggedIn and
    ''' m_LoggedInUser login state: LockUser sets and restores it, while the other two replace it.
    ''' </summary>
    Public Function VerifyServerDLLVersion(ByVal Application As String, ByVal CommandLine As String,
                                           ByVal PreCommands As JalneVan.AutoUpdate.AutoUpdateCommandCollection,
                                           ByVal PostCommands As JalneVan.AutoUpdate.AutoUpdateCommandCollection) As Boolean
        ' Only a web data object is checked; for any other data object the method returns False
        ' without contacting anything.
        If TypeOf m_DataObject Is JalneVan.Data.Web Then

            Dim serverVersionNumber As Version
            Dim data As Byte()
            Dim web As New JalneVan.FBIO.Web()
            ' The .ashx handler is tried first, and any failure falls back to the .aspx page at
            ' the same path; a failure there propagates to the caller.
            Try
                data = web.GetData(m_DataObject.Connection & "Process/GetVersion.ashx", 0, 0)
            Catch
                data = web.GetData(m_DataObject.Connection & "Process/GetVersion.aspx", 0, 0)
            End Try
            ' The response bytes are turned into text and parsed as a version string; a response
            ' that is not in that form makes the Version constructor throw.
            serverVersionNumber = New Version(FBFunctions.ByteToString(data))
            ' Servers below this minimum are rejected with an exception rather than a False
            ' result.
            If serverVersionNumber < New Version(5, 0, 125, 6) Then
                Throw New FBException(ErrorCodes.Error_None, New Exception("Server version does not support Auto-Update feature"), Me)
            End If

            Dim clientDLLVersionNumber As Version = New Version(VersionNumber())
            ' Any difference, older or newer, triggers an update; equal versions skip to the final
            ' False.
            If Not serverVersionNumber = clientDLLVersionNumber Then

                Try
                    data = web.GetData(m_DataObject.Connection & "Process/GetDLL.ashx", 0, 0)
                Catch
                    data = web.GetData(m_DataObject.Connection & "Process/GetDLL.aspx", 0, 0)
                End Try

                '   Save the new DLL to be updated
                Dim tmpStr As String = String.Empty
                tmpStr = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                If (Not tmpStr.EndsWith("\")) Then tmpStr += "\"
                tmpStr += "JalneVan\"
                tmpStr += "DLLs\"
                tmpStr += serverVersionNumber.ToString()
                tmpStr += "\"
                If Not Directory.Exists(tmpStr) Then Directory.CreateDirectory(tmpStr)

                tmpStr += "JalneVan.dll"
                ' tmpStr now names the downloaded file and is reused below as the copy source in
                ' the command list; a file already there is overwritten.
                System.IO.File.WriteAllBytes(tmpStr, data)


                '   Create EXC file to instruct the auto-updater
                Dim AutoUpdateXMLFile As String = Path.Combine(Path.GetTempPath, "FBAutoUpdate.exc")

                '   Load FBAutoUpdate.exe into temp folder
                Dim AutoUpdateExeFile As String = Path.Combine(Path.GetTempPath, "FBAutoUpdate.exe")
                ' Failures while writing the embedded updater are ignored, so execution continues
                ' to Process.Start regardless.
                Try
                    System.IO.File.WriteAllBytes(AutoUpdateExeFile, My.Resources.FBAutoUpdateEXE)
                Catch ex As Exception
                    ' File.WriteAllBytes may throw an exception, but it still properly writes the exe file.
                End Try

                ' A leftover command file from an earlier run is removed first; if it cannot be
                ' deleted, the update stops with an FBException.
                If System.IO.File.Exists(AutoUpdateXMLFile) Then
                    Try
                        System.IO.File.Delete(AutoUpdateXMLFile)
                    Catch Ex As Exception
                        Throw New FBException(ErrorCodes.Error_None, Ex, Me)
                    End Try
                End If

                ' The target is JalneVan.DLL in the folder of the Application path, which is also
                ' the program the updater restarts.
                Dim OutputFileLocation As String = Path.GetDirectoryName(Application)
                OutputFileLocation = Path.Combine(OutputFileLocation, "JalneVan.DLL")

                ' Commands are added in this order: caller pre-commands, delete the old library,
                ' copy the new one, restart the application, then caller post-commands.
                Dim AutoUpdateCommandList As New JalneVan.AutoUpdate.AutoUpdateCommandCollection()
                If PreCommands IsNot Nothing Then

                    For Each cmd As JalneVan.AutoUpdate.AutoUpdateCommand In PreCommands
                        AutoUpdateCommandList.Add(cmd)
                    Next
                End If


                '   Delete the old file
                AutoUpdateCommandList.Add(New JalneVan.AutoUpdate.AutoUpdateFileDelete(OutputFileLocation, True))

                '   Copy the new file to the application folder
                AutoUpdateCommandList.Add(New JalneVan.AutoUpdate.AutoUpdateFileCopy(tmpStr, OutputFileLocation, False))

                '   Restart the application 
                AutoUpdateCommandList.Add(New JalneVan.AutoUpdate.AutoUpdateAppStart(Application, CommandLine, False))

                If PostCommands IsNot Nothing Then

                    For Each cmd As JalneVan.AutoUpdate.AutoUpdateCommand In PostCommands
                        AutoUpdateCommandList.Add(cmd)
                    Next
                End If

                ' Finally write the EXC file
                System.IO.File.WriteAllBytes(AutoUpdateXMLFile, AutoUpdateCommandList.Serialize)


                ' execute the auto-update program
                Try
                    ' The command file path is the updater's only argument; True is returned once
                    ' the process starts, and a start failure falls through to return False.
                    Process.Start(AutoUpdateExeFile, AutoUpdateXMLFile)
                    Return True
                Catch ex As Exception


                End Try

            End If

        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns True only when no message was collected; errMsg is reset and then receives one line
    ''' per failed check, so a caller can show every problem at once.
    ''' </summary>
    Public Function FileVerify(ByVal file As File, ByRef errMsg As String) As Boolean
        If file Is Nothing Then
            Throw New ArgumentNullException("An exception has occurred.")
        End If
        '   If the file 'Tag' is set to "RESTORE_FROM_RECYCLE", return 'true' - no file verification is necessary
        '   since the verification already took place the 1st time the file was created.
        If SConvert.ToString(file.Tag) = "RESTORE_FROM_RECYCLE" Then Return True

        Dim dbCultureInfo As System.Globalization.CultureInfo
        dbCultureInfo = FBFunctions.GetDatabaseCulture(Me)

        Dim tmpProj As Project
        tmpProj = Nothing
        errMsg = String.Empty

        Try
            ' Lookup errors are swallowed so that a file without a reachable project falls back to
            ' MakeBaseObjectParent.
            tmpProj = file.FindParent(FBEnumerations.ObjectType.Project)
        Catch Ex As Exception
            ' Do nothing
        End Try

        If tmpProj Is Nothing Then
            tmpProj = MakeBaseObjectParent(file)
        End If
        ' Fill loads the project's field definitions, and the loop below checks every file value
        ' against them.
        tmpProj.Fields.Fill()

        For Each f As Field In tmpProj.Fields
            '   Validate length
            If (file.FileVerifyLevels And 2) = 0 Then
                ' When bit value 2 of FileVerifyLevels is set, length checking is skipped. A
                ' trailing .00 is stripped before measuring, so 12.00 counts as length 2, while
                ' the emptiness test uses the unstripped value.
                Dim tmpVal As String
                tmpVal = Regex.Replace(file.Field(f.Number), "\.00$", "")

                If file.Field(f.Number).Length > 0 Then
                    ' A zero MinLen or MaxLen means no bound on that side. With MinLen 3 and
                    ' MaxLen 5, a value of length 6 reports both bounds here; with only MinLen 3
                    ' set, the next branch reports just the minimum.
                    If f.MinLen <> 0 And f.MaxLen <> 0 AndAlso (tmpVal.Length < f.MinLen Or tmpVal.Length > f.MaxLen) Then

                        errMsg &= f.Name & " length is invalid.  Min length: " & f.MinLen.ToString & "  Max length: " & f.MaxLen.ToString & "  Value: '" & tmpVal & "'  Value length: " & tmpVal.Length.ToString & Environment.NewLine

                    ElseIf f.MinLen <> 0 AndAlso tmpVal.Length < f.MinLen Then

                        errMsg &= f.Name & " length is invalid.  Min length: " & f.MinLen.ToString & "  Value: '" & tmpVal & "'  Value length: " & tmpVal.Length.ToString & Environment.NewLine

                    ElseIf f.MaxLen <> 0 AndAlso tmpVal.Length > f.MaxLen Then

                        errMsg &= f.Name & " length is invalid.  Max length: " & f.MaxLen.ToString & "  Value: '" & tmpVal & "'  Value length: " & tmpVal.Length.ToString & Environment.NewLine

                    End If
                End If
            End If

            '   Validate type
            Select Case f.Type
                Case FieldType.Number
                    Dim tmpValue As String = file.Field(f.Number)
                    ' In French UI cultures, dots become commas before IsNumeric, so 3.5 is tested
                    ' as 3,5. The message still shows the original value, and blank values pass.
                    Select Case System.Threading.Thread.CurrentThread.CurrentUICulture.Name
                        Case "fr", "fr-FR", "fr-CA"
                            tmpValue = tmpValue.Replace(".", ",")
                    End Select
                    If file.Field(f.Number).Trim.Length > 0 AndAlso Not IsNumeric(tmpValue) Then
                        errMsg &= f.Name & " is numeric.  Value: '" & file.Field(f.Number) & "' is not." & Environment.NewLine
                    End If
                Case FieldType.DateField
                    ' Blank dates pass; only non-blank values that fail the IsDate extension are
                    ' reported.
                    If file.Field(f.Number).Trim.Length > 0 AndAlso Not file.Field(f.Number).IsDate(Nothing) Then
                        errMsg &= f.Name & " is a date.  Value: '" & file.Field(f.Number) & "' is not a date" & Environment.NewLine
                    End If
            End Select

            ' Validate required (except counter)
            If (file.FileVerifyLevels And 1) = 0 Then
                '   allow autocounter fields to be blank
                If f.Required And file.Field(f.Number).Trim.Length = 0 AndAlso f.Type <> FieldType.AutoCounter Then
                    ' When bit value 1 of FileVerifyLevels is set, this required check is skipped;
                    ' a value counts as blank when it is empty after trimming.
                    errMsg &= f.Name & " is required.  Value: '" & file.Field(f.Number) & "'" & Environment.NewLine
                End If
            End If
        Next

        If errMsg.Length = 0 Then Return True Else Return False
    End Function
    ''' <summary>A method to lock a user to prevent them from login</summary>
    ''' <param name="UserName">The user that you want to lock</param>
    '''<para> This method will lock a User to prevent them from logging in.</para>
    ''' <remarks></remarks>
    Public Sub LockUser(ByVal UserName As String)
        Dim usr As User = New User
        ' The login flag, and whether this call opened the connection, are remembered so every
        ' exit path can restore the flag and close only a connection it opened itself.
        Dim PreviousLoginState As Boolean = m_LoggedIn
        Dim ConnectionOpened As Boolean = False

        If Not Me.m_DataObject.IsOpen Then
            '' Open a connection
            ConnectionOpened = Me.m_DataObject.OpenConnection
        End If

        ' m_LoggedIn is forced to True for the duration of the call and set back to
        ' PreviousLoginState before returning or throwing.
        If Not m_LoggedIn Then
            m_LoggedIn = True
        End If

        Me.LoadLicense()
        ' An empty name is rejected after LoadLicense but before any user query.
        If String.IsNullOrEmpty(UserName) Then
            ''  Close the connection
            If ConnectionOpened Then Me.m_DataObject.CloseConnection()
            m_LoggedIn = PreviousLoginState
            Throw New FBException(ErrorCodes.Security_Login_Error, New Exception("Username not provided."), Me)
        End If

        Try

            ' Only the first user matching the trimmed name filter is locked.
            Me.Users.Filter.Name = UserName.Trim
            Me.Users.Fill()
            If Me.Users.Count > 0 Then
                usr = Me.Users(0)
                usr.LockRequest = True
                usr.Location = 1 ''' 1: Location in the vault application denoting Locked
                usr.Save()
            Else
                m_LoggedIn = PreviousLoginState
                ' This exception is caught by the handler below and wrapped again in a second
                ' FBException.
                Throw New FBException(ErrorCodes.Security_Login_Error, New Exception("User not found."), Me)
            End If
        Catch ex As Exception
            ''  Close the connection
            If ConnectionOpened Then Me.m_DataObject.CloseConnection()
            m_LoggedIn = PreviousLoginState
            Throw New FBException(ErrorCodes.Security_Login_Error, ex, Me)
        End Try

        ''  Close the connection
        If ConnectionOpened Then Me.m_DataObject.CloseConnection()
        m_LoggedIn = PreviousLoginState
    End Sub

    Private Sub AuthenticateEformUser()

        Dim formUserId As Long = 0
        ' If a user is already logged in, keep that session; otherwise log in as the configured form user
        Try
            If m_LoggedInUser IsNot Nothing AndAlso m_LoggedIn Then
                Return
            End If
            If Not Settings.Filled Then
                Settings.Fill()
            End If

            LoadLicense()
            ' A missing or non-numeric EFormUser setting leaves formUserId at 0, which is treated
            ' as not configured.
            Long.TryParse(Settings.GetPropertyValue("EFormUser"), formUserId)
            If formUserId = 0 Then
                Throw New FBException(ErrorCodes.Security_Login_Error, New Exception("Form User not set"), Me)
            End If

            Try
                ' m_LoggedIn is raised before GetObjectItem and then set from whether a user came
                ' back, so a missing user leaves the flag False.
                m_LoggedIn = True
                m_LoggedInUser = GetObjectItem(ObjectType.User, formUserId)
                m_LoggedIn = m_LoggedInUser IsNot Nothing
            Catch ex As Exception
                m_LoggedIn = False
                Throw New FBException(ErrorCodes.Security_Login_Error, ex, Me)
            End Try
        Catch ex As Exception
            ' Any failure clears the logged-in user before rethrowing; Throw ex resets the
            ' exception's stack trace to this point.
            m_LoggedInUser = Nothing
            Throw ex
        End Try

    End Sub


    ''' <summary>Switches the logged-in user to the security user of the given external document, or else to the document's user</summary>
    ''' <param name="extDocument">The document ID of the document for security</param>
    ''' <returns>This object</returns>
    Public Function ChangeAuthentication(ByVal extDocument As Long) As Standard
        Dim tmpDoc As ExternalDocument
        tmpDoc = GetObjectItem(ObjectType.ExternalDocument, extDocument)
        If tmpDoc IsNot Nothing Then
            ' m_LoggedInUser must already be set, because both conditions read its UserID. A
            ' positive SecurityUser takes precedence: SecurityUser 7 with logged-in user 3
            ' switches to user 7. SecurityUser 0 with document UserID 5 switches to user 5, and a
            ' matching ID keeps the current user.
            If tmpDoc.SecurityUser > 0 And Not tmpDoc.SecurityUser = m_LoggedInUser.UserID Then
                m_LoggedInUser = GetObjectItem(ObjectType.User, tmpDoc.SecurityUser)
            ElseIf tmpDoc.SecurityUser <= 0 AndAlso Not tmpDoc.UserID = m_LoggedInUser.UserID Then
                m_LoggedInUser = GetObjectItem(ObjectType.User, tmpDoc.UserID)
            End If
        End If
        ' A missing document leaves the user unchanged; Me is returned either way.
        Return Me
    End Function


#End Region

End Class

End Namespace
