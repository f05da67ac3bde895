' Saves any supported business object through one overridable entry point. It first checks that
' the connector is writable, that the user is logged in and that license use is allowed for new
' files and documents. On a local connector it also checks save permission, then raises a
' cancellable before-save event. A long TypeOf chain sends the object to the matching data-layer
' save method and clears the cached collection of that type where needed. Checkout, Document,
' File, Request and User objects also get extra defaults, validation, merging, routing, rendering
' or notification mail. Some branches call SaveObjectItem again for child objects and share the
' connection opened by the outermost call, which alone closes it; afterwards the stored ID is
' written back to the sender, an after-save event fires and local saves are audited.
Imports JalneVan.Common.Util.ConvertValue
Imports JalneVan.Core.DAL
Imports JalneVan.Core.BO
Imports JalneVan.Integration
Imports JalneVan.Resources.LocalizableText
Imports JalneVan.SmartForms.XFDF

Namespace Business
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog


#Region "Save"

        ''' <summary>
        ''' Returns the ID the data layer reports for the saved row, or 0 when a before-save or
        ''' before-save-data handler cancels. Sender is late-bound and is read through members such
        ''' as ID, so it must be one of the business types tested below; any other type raises
        ''' Data_Commit_Type_Not_Assigned. The steps run in a fixed order: guards, cancellable
        ''' event, connection, type-specific save, then ID write-back, after-save event and audit.
        ''' </summary>
        Public Overridable Function SaveObjectItem(ByVal Sender As Object) As Long
            ' A read-only data connector rejects every save before any other check runs, so
            ' nothing is validated, opened or logged in that case.
            If m_DataObject.IsReadOnly Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Data connector is read only"), Me)
            End If
            ' CheckLoggedIn runs before the connection is touched, so an unauthenticated call
            ' fails without opening anything.
            CheckLoggedIn(Sender)
            ' Only new Documents and Files (ID 0) use a license unit. A Document always does,
            ' because proj stays Nothing for it. A File does unless its project loads and has
            ' EnableFileTracking off. Example: a new File in a project with EnableFileTracking =
            ' False skips LicenseCheck. The same File in a project with tracking on, or whose
            ' project lookup returns Nothing, calls LicenseCheck(1).
            If TypeOf Sender Is Document OrElse TypeOf Sender Is File Then
                Dim objBase As Base = CType(Sender, Base)
                If objBase.ID = 0 Then
                    Dim proj As Project = Nothing
                    If TypeOf Sender Is File Then
                        Dim TestFile As File = CType(Sender, File)
                        proj = GetObjectItem(FBEnumerations.ObjectType.Project, TestFile.ProjectID)
                    End If
                    If proj IsNot Nothing Then
                        If proj.EnableFileTracking = False Then
                            '  Don't Count file tracking against our license.
                        Else
                            LicenseCheck(1)
                        End If
                    Else

                        ' If we continue with a no Project file
                        LicenseCheck(1)
                    End If
                End If
            End If
            ' The BusinessLevel save-permission test runs only when the connector is local. A
            ' False result becomes Security_Insufficient_Permissions, with the sender's type name
            ' in the message.
            If m_DataObject.Local Then
                Try
                    If BusinessLevel(Sender, FBEnumerations.ObjectAccessOperation.SaveOp, Nothing) = False Then
                        Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("Could not save " & Sender.GetType.Name), Me)
                    End If ' Could'nt save 
                Catch ex As FBException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            End If
            ' Id stays 0 unless a branch assigns it. This value is both what the method returns
            ' and what is written back to Sender.ID at the end.
            Dim Id As Long = 0
            Dim objevent As New FBEventArgs.OpEventArgs
            objevent.IsLocal = m_DataObject.Local
            objevent.Cancel = False
            objevent.Message = String.Empty
            ' Handlers can veto the save by setting Cancel. Returning here happens before any
            ' connection is opened, so nothing needs closing, and no after-save event or audit
            ' entry follows.
            RaiseEvent FBEvent_Before_Save_Object(Me, Sender, objevent)
            If (objevent.Cancel = True) Then
                Return 0
            End If
            ' DidOpen records whether this call opened the connection. Nested SaveObjectItem calls
            ' made by the branches below find it already open and leave it alone, so only the
            ' outermost call closes it in the Finally block.
            Dim DidOpen As Boolean = False
            If m_DataObject.IsOpen = False Then
                DidOpen = m_DataObject.OpenConnection()
            End If
            ' The audit details are captured now, before the type branch runs, so ObjectID(0) and
            ' ActivityType are computed while Sender.ID still holds its pre-save value (0 for a
            ' new object). The final audit call uses a fresh array holding the post-save ID,
            ' together with this object's ObjectType, UserID and ActivityType.
            Dim log As New FBEventArgs.LogActivityEventArgs()
            log.ObjectID = New Long(0) {}
            With log
                .Cancel = False
                .ObjectID(0) = Sender.ID
                .ObjectType = FBFunctions.GetObjectTypeNumber(Sender)
                .UserID = LoggedInUser.UserID
                .ActivityType = FBFunctions.GetSaveActivityType(Sender)
            End With
            Try
                ' Each branch matches one concrete business type and calls the data-layer method
                ' of the same name. The first matching TypeOf wins, so order matters only where
                ' one listed type derives from another.
                If TypeOf Sender Is Annotation Then
                    CheckLockingRights(Sender)
                    Id = m_DataObject.SaveObjectItem_Annotation(Sender)
                ElseIf TypeOf Sender Is AnonVisit Then
                    m_DataObject.SaveObjectItem_AnonVisit(Sender)
                ElseIf TypeOf Sender Is AnonVisitStatus Then
                    Id = m_DataObject.SaveObjectItem_AnonVisitStatus(Sender)
                ElseIf TypeOf Sender Is AnonFormHist Then
                    Id = m_DataObject.SaveObjectItem_AnonFormHist(Sender)
                ElseIf TypeOf Sender Is AnonFormHistStatus Then
                    Id = m_DataObject.SaveObjectItem_AnonFormHistStatus(Sender)
                ElseIf TypeOf Sender Is AnonFormData Then
                    Id = m_DataObject.SaveObjectItem_AnonFormData(Sender)
                ElseIf TypeOf Sender Is AnonResetPasswordToken Then
                    Id = m_DataObject.SaveObjectItem_AnonResetPasswordToken(Sender)
                ElseIf TypeOf Sender Is Archive Then
                    Id = m_DataObject.SaveObjectItem_Archive(Sender)
                    ' CacheTable_Clear drops the cached collection for this type so later reads
                    ' reload it after the change. The same call follows the save of every other
                    ' type whose collection is cached.
                    CacheTable_Clear(FBEnumerations.ObjectType.ArchiveCollection)
                ElseIf TypeOf Sender Is Audit Then
                    Id = m_DataObject.SaveObjectItem_Audit(Sender)
                ElseIf TypeOf Sender Is AutomationEvent Then
                    Id = m_DataObject.SaveObjectItem_AutomationEvent(Sender)
                ElseIf TypeOf Sender Is Batch Then
                    Id = m_DataObject.SaveObjectItem_Batch(Sender)
                ElseIf TypeOf Sender Is Box Then
                    Id = m_DataObject.SaveObjectItem_Box(Sender)
                ElseIf TypeOf Sender Is CAR Then
                    Id = m_DataObject.SaveObjectItem_CAR(Sender)
                ElseIf TypeOf Sender Is ChecklistDef Then
                    Id = m_DataObject.SaveObjectItem_ChecklistDef(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.ChecklistDefCollection)
                ElseIf TypeOf Sender Is ChecklistItem Then
                    Id = m_DataObject.SaveObjectItem_ChecklistItem(Sender)
                ElseIf TypeOf Sender Is Checkout Then
                    Id = m_DataObject.SaveObjectItem_Checkout(Sender)
                    ' A check-in is recognised by CheckedIn differing from the 1/1/1990 value used
                    ' for an unset date, and only on a local connector. Every lookup below is
                    ' wrapped in its own Try. A failure to load the file, user, project or
                    ' requests therefore skips part or all of the notification instead of failing
                    ' the checkout save that has already happened.
                    If CType(Sender, Checkout).CheckedIn <> CDate("1/1/1990") AndAlso m_DataObject.Local = True Then
                        Dim chkout As Checkout = Sender
                        Dim thefile As File = Nothing
                        Try
                            thefile = GetObjectItem(FBEnumerations.ObjectType.File, chkout.FileID)
                        Catch ex As Exception

                        End Try
                        If thefile IsNot Nothing Then
                            Dim Usr As User = Nothing, Proj As Project = Nothing

                            Try
                                Usr = GetObjectItem(FBEnumerations.ObjectType.User, chkout.UserID)
                            Catch ex As Exception

                            End Try
                            Try
                                Proj = GetObjectItem(FBEnumerations.ObjectType.Project, thefile.ProjectID)
                            Catch ex As Exception

                            End Try
                            If Proj IsNot Nothing Then
                                ' Emails collects the distinct lower-cased addresses of users who
                                ' hold requests on the file. A blank address is skipped, and a
                                ' user listed under several requests is mailed once.
                                Dim Emails As New List(Of String)
                                Try
                                    thefile.Requests.Fill()
                                Catch ex As Exception

                                End Try
                                If thefile.Requests.Count > 0 Then
                                    Dim Users As New UserCollection
                                    For Each req As Request In thefile.Requests
                                        Users.Filter.MultiIDs.Add(req.UserID)
                                    Next
                                    Try
                                        GetCollection(Users)
                                    Catch ex As Exception

                                    End Try
                                    ' Filling Users through MultiIDs loads every requesting user
                                    ' in one query. If GetCollection fails, the collection stays
                                    ' empty and no mail is sent.
                                    For Each usr2 As User In Users
                                        If Not usr2.Email.Trim = String.Empty AndAlso
                                            Not Emails.Contains(usr2.Email.ToLower) Then
                                            Emails.Add(usr2.Email.ToLower)
                                        End If
                                    Next
                                End If

                                ' The body names the project and then lists the file's box, when
                                ' BoxID is set and the box loads. It then lists every project
                                ' field as "name = value", ordered by Order and then Number.
                                Dim strBody As String = String.Empty
                                strBody &= "The file you requested has been returned and is available to be checked out. "
                                strBody &= vbNewLine & vbNewLine
                                strBody &= "Project: "
                                strBody &= Proj.Name

                                strBody &= vbNewLine & vbNewLine
                                strBody &= "File Details"
                                strBody &= vbNewLine
                                strBody &= "=================="
                                strBody &= vbNewLine
                                If thefile.BoxID <> 0 Then
                                    Try
                                        Dim Bx As Box = DirectCast(GetObjectItem(FBEnumerations.ObjectType.Box, thefile.BoxID), Box)
                                        strBody &= "Box = "
                                        strBody &= Bx.Name
                                        strBody &= vbNewLine
                                    Catch ex As Exception

                                    End Try
                                End If

                                Proj.Fields.Fill()
                                Proj.Fields.Sort("Order, Number")
                                For Each fld As Field In Proj.Fields
                                    strBody &= fld.Name
                                    strBody &= " = "
                                    strBody &= thefile.Field(fld.Number)
                                    strBody &= vbNewLine
                                Next
                                ' Each recipient is mailed separately from DoNotReplyEmailAddress,
                                ' with a subject built from the project name and the file's
                                ' KeyVisualField value. A failed send to one address is caught so
                                ' the remaining addresses are still mailed.
                                For Each strTo As String In Emails
                                    Try
                                        SendMail(strTo, DoNotReplyEmailAddress, "Check In - " & Proj.Name & " - " & thefile.Field(Proj.KeyVisualField), strBody)
                                    Catch ex As Exception
                                        Dim eX1 As New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                    End Try
                                Next
                            End If
                        End If
                    End If
                ElseIf TypeOf Sender Is Dashboard Then
                    Id = m_DataObject.SaveObjectItem_Dashboard(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.DashboardCollection)

                ElseIf TypeOf Sender Is DataType Then
                    Id = m_DataObject.SaveObjectItem_DataType(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.DataTypeCollection)
                ElseIf TypeOf Sender Is DevKeyMonitoring Then
                    Id = m_DataObject.SaveObjectItem_DevKeyMonitoring(Sender)
                ElseIf TypeOf Sender Is Divider Then
                    Id = m_DataObject.SaveObjectItem_Divider(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.DividerCollection)
                ElseIf TypeOf Sender Is DocLocation Then
                    Id = m_DataObject.SaveObjectItem_DocLocation(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.DocLocationCollection)
                ElseIf TypeOf Sender Is Document Then
                    ' Documents take the longest path. Defaults and stamps come first; on a local
                    ' connector, lock, signature, separator/divider and revision rules follow;
                    ' then comes the data save. New documents then get document-set conversion,
                    ' project-level routing and page renditions. intDocID keeps the incoming ID so
                    ' later steps can still tell that a document was new after Id has been
                    ' assigned.
                    Dim objDoc As Document = CType(Sender, Document)
                    Dim intDocID As Long = objDoc.ID
                    WireObject(objDoc)
                    Dim m As Project = Nothing
                    Dim objFile As File = Nothing
                    ' m is the owning project, reached through the document's file. It stays
                    ' Nothing for a document without a FileID or whose file has no project, and
                    ' every project-based rule below is skipped in that case.
                    If objDoc.FileID > 0 Then
                        objFile = GetObjectItem(FBEnumerations.ObjectType.File, objDoc.FileID)
                        If objFile.ProjectID > 0 Then
                            m = GetObjectItem(FBEnumerations.ObjectType.Project, objFile.ProjectID)
                        End If
                    End If
                    'If we didnt find the owning file AND the project than we have an Orphaned document
                    If objDoc.Encrypted = False Then
                        ' Encryption is only ever switched on here, never off. A document not yet
                        ' marked encrypted becomes encrypted when the EncryptionType setting is a
                        ' non-zero number. Example: "2" sets Encrypted, while "0", blank or a
                        ' non-numeric value leave it unchanged.
                        Dim encryptionSetting As String = Settings.GetPropertyValue("EncryptionType")
                        If encryptionSetting <> String.Empty AndAlso IsNumeric(encryptionSetting) AndAlso CInt(encryptionSetting) <> 0 Then
                            objDoc.Encrypted = True
                        End If
                    End If
                    ' Blank or unset values are defaulted from the logged-in user and the current
                    ' time. 1990/01/01 is the value these objects use for an unset date, so only
                    ' that exact date is replaced.
                    If objDoc.UserNameFiled = String.Empty Then
                        objDoc.UserNameFiled = LoggedInUser.Name
                    End If
                    ' DocumentSize follows the byte length of BinaryData whenever data is
                    ' attached, so callers do not need to set it.
                    If Not IsNothing(objDoc.BinaryData) Then
                        objDoc.DocumentSize = objDoc.BinaryData.Length
                    End If
                    If objDoc.DateCreated = "1990/01/01" Then
                        objDoc.DateCreated = Date.Now
                    End If
                    If objDoc.UserCreated = 0 Then
                        objDoc.UserCreated = LoggedInUser.ID
                    End If
                    If objDoc.DateFiled = "1990/01/01" Then
                        objDoc.DateFiled = Date.Now
                    End If
                    If objDoc.DocumentDate = "1990/01/01" Then
                        objDoc.DocumentDate = Date.Now
                    End If
                    If objDoc.UserFiled = 0 Then
                        objDoc.UserFiled = LoggedInUser.ID
                    End If
                    'The document should always be using the RelProjectID of the document file.  If moved,this will expose the status ok
                    If objDoc.FileID <> 0 Then
                        objDoc.RelProjectID = 0
                    End If

                    ' Cleaned becomes False whenever non-empty binary data comes with the save.
                    If Not (objDoc.BinaryData Is Nothing) AndAlso objDoc.BinaryData.Length > 0 Then
                        objDoc.Cleaned = False
                    End If

                    ' The modification stamps are refreshed on every save, whatever the connector
                    ' or SaveStyle.
                    objDoc.ModifiedDate = Date.Now
                    objDoc.ModifiedByID = LoggedInUser.UserID
                    ' The rules in this block apply only on a local connector. A remote connector
                    ' passes the document to the data layer with only the defaults set above.
                    If m_DataObject.Local = True Then
                        ' For a new document, DateCreated is forced to the current time even if
                        ' the caller or the default above supplied one.
                        If objDoc.ID = 0 Then
                            objDoc.DateCreated = Now
                        End If
                        ' A document declared as a record (IsRecordDeclared = 1) cannot be saved
                        ' at all on a local connector.
                        If objDoc.IsRecordDeclared = 1 Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has been declared as a record and cannot be modified"), Me)
                        End If

                        ' Lock rule for a stored document: administrators and group administrators
                        ' may always save. For anyone else, a document locked by a different user
                        ' can be saved only with SaveStyle OverrideLock or when the project's
                        ' LockingRights is PartialDocumentLock. The error text comes from the
                        ' Document_Viewer_DocumentLockException resource.
                        If objDoc.DocumentID > 0 Then
                            If m_LoggedInUser.Admin = False AndAlso m_LoggedInUser.GroupAdmin = False Then
                                If objDoc.LockedBy > 0 Then
                                    If objDoc.LockedBy <> m_LoggedInUser.UserID AndAlso objDoc.SaveStyle <> FBEnumerations.DocumentSaveStyle.OverrideLock Then
                                        If m Is Nothing OrElse m.LockingRights <> FBEnumerations.LockingRights.PartialDocumentLock Then
                                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.Document_Viewer_DocumentLockException), Me)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' An existing document with at least one active signature of the filtered
                        ' type cannot be saved again, except when SaveStyle is
                        ' DocumentBeingRestored. TotalCount is read after Fill, so a single
                        ' matching signature is enough to throw.
                        If objDoc.ID <> 0 AndAlso objDoc.SaveStyle <> FBEnumerations.DocumentSaveStyle.DocumentBeingRestored Then
                            objDoc.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                            objDoc.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                            objDoc.DocumentSigs.Fill()
                            If objDoc.DocumentSigs.TotalCount > 0 Then
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Document has been signed"), Me)
                            End If
                        End If
                        ' A notes-only save reloads the stored document and copies only Notes
                        ' across, so other in-memory edits on the caller's object are not written.
                        ' From here on objDoc refers to the reloaded object, not Sender, and the
                        ' separator, divider and revision steps are skipped.
                        If objDoc.SaveNotesOnly Then
                            Dim strNotes As String = objDoc.Notes
                            objDoc = GetObjectItem(FBEnumerations.ObjectType.Document, objDoc.ID)
                            objDoc.Notes = strNotes
                        Else
                            ' Separator and Divider are upper-cased before any lookup, so
                            ' comparisons and any names added below use the upper-case form.
                            objDoc.Separator = objDoc.Separator.ToUpper()
                            objDoc.Divider = objDoc.Divider.ToUpper()
                            ' For a current (non-revision) document, the filing user and date are
                            ' restamped on every save unless SaveStyle is OverrideUser, so
                            ' DateFiled and UserFiled reflect the latest save. OverrideUser keeps
                            ' the caller's values and fills only the blanks, in the next block.
                            If objDoc.RevDocumentID = 0 AndAlso objDoc.SaveStyle <> FBEnumerations.DocumentSaveStyle.OverrideUser Then
                                objDoc.DateFiled = Now
                                objDoc.UserFiled = LoggedInUser.ID
                                objDoc.UserNameFiled = LoggedInUser.GetDisplayName
                            End If
                            If objDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser Then
                                If objDoc.DateFiled = "1990/01/01" Then
                                    objDoc.DateFiled = Now
                                End If
                                If objDoc.UserCreated = 0 Then
                                    objDoc.UserCreated = LoggedInUser.ID
                                End If
                                If objDoc.UserFiled = 0 Then
                                    objDoc.UserFiled = LoggedInUser.ID
                                End If
                                If objDoc.UserNameCreated = String.Empty Then
                                    objDoc.UserNameCreated = LoggedInUser.GetDisplayName
                                End If
                                If objDoc.UserNameFiled = String.Empty Then
                                    objDoc.UserNameFiled = LoggedInUser.GetDisplayName
                                End If
                            End If
                            ' A blank separator or divider takes the project's default, when
                            ' FindDefaultSeparator or FindDefaultDivider returns one. This happens
                            ' before the required checks, so a project that has a default never
                            ' fails those checks for a blank value.
                            If m IsNot Nothing Then
                                If objDoc.Separator.Trim = String.Empty Then
                                    m.Separators.Fill()
                                    Dim objDefaultSeparator As Separator = m.Separators.FindDefaultSeparator()
                                    If objDefaultSeparator IsNot Nothing Then
                                        objDoc.Separator = objDefaultSeparator.Name
                                    End If
                                End If
                                If objDoc.Divider.Trim = String.Empty Then
                                    m.Dividers.Fill()
                                    Dim objDefaultDivider As Divider = m.Dividers.FindDefaultDivider()
                                    If objDefaultDivider IsNot Nothing Then
                                        objDoc.Divider = objDefaultDivider.Name
                                    End If
                                End If

                                ' Required-value checks are skipped for documents with the MSHEET
                                ' extension. A required separator is enforced only when
                                ' EnableSeparators is also on. A required divider is enforced on
                                ' DividerRequired alone.
                                If objDoc.Extension <> "MSHEET" Then
                                    If m.EnableSeparators = True Then
                                        If m.SeparatorRequired = True Then
                                            If String.IsNullOrWhiteSpace(objDoc.Separator) Then
                                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.Document_Save_SeparatorRequired_Exception), Me)
                                            End If
                                        End If
                                    End If
                                    If m.DividerRequired = True Then
                                        If String.IsNullOrWhiteSpace(objDoc.Divider) Then
                                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.Document_Save_DividerRequired_Exception), Me)
                                        End If
                                    End If
                                End If

                                ' With separator memory on, a separator name the project does not
                                ' yet know is added to it. The lookup has three steps: search the
                                ' collection as already filled, then refill it filtered by this
                                ' name and search again. Only then is a new Separator created for
                                ' the project and synced, so a name that exists but was not loaded
                                ' is not added twice.
                                If m.EnableSeparatorMemory = True Then
                                    If String.IsNullOrWhiteSpace(objDoc.Separator.Trim) = False Then
                                        If m.Separators.Filled = False Then
                                            m.Separators.Fill()
                                        End If
                                        ' === Ok if adhoc add the separator to the project
                                        Dim objSep As Separator = m.Separators.FindSeparator(objDoc.Separator)
                                        If objSep Is Nothing Then
                                            m.Separators.Filter.Name = objDoc.Separator
                                            m.Separators.Fill()
                                            objSep = m.Separators.FindSeparator(objDoc.Separator)
                                            If objSep Is Nothing Then
                                                objSep = New Separator
                                                objSep.ProjectID = m.ID
                                                objSep.Name = objDoc.Separator

                                                m.Separators.Add(objSep)
                                                m.Separators.Sync()
                                            End If
                                        End If
                                    End If
                                End If
                                ' The same three-step add-if-missing logic as the separator memory
                                ' above, applied to dividers when EnableDividerMemory is on.
                                If m.EnableDividerMemory = True Then
                                    If String.IsNullOrWhiteSpace(objDoc.Divider.Trim) = False Then
                                        If m.Dividers.Filled = False Then
                                            m.Dividers.Fill()
                                        End If
                                        ' === Ok if adhoc add the divider to the project
                                        Dim objDiv As Divider = m.Dividers.FindDivider(objDoc.Divider)
                                        If objDiv Is Nothing Then
                                            m.Dividers.Filter.Name = objDoc.Divider
                                            m.Dividers.Fill()
                                            objDiv = m.Dividers.FindDivider(objDoc.Divider)
                                            If objDiv Is Nothing Then
                                                objDiv = New Divider
                                                objDiv.ProjectID = m.ID
                                                objDiv.Name = objDoc.Divider

                                                m.Dividers.Add(objDiv)
                                                m.Dividers.Sync()
                                            End If
                                        End If
                                    End If
                                End If

                                ' The Separators filter is replaced by one that fetches a single
                                ' row (RangeBegin 1, RangeLength 1) matching the trimmed value by
                                ' AliasName. When a row comes back, the document stores that
                                ' separator's Name instead of the value it was given. Because the
                                ' filter is replaced, the collection afterwards holds at most that
                                ' one row.
                                If objDoc.Separator.Trim <> String.Empty Then
                                    m.Separators.Filter = New JalneVan.Filter.SeparatorFilter
                                    m.Separators.Filter.RangeBegin = 1
                                    m.Separators.Filter.RangeLength = 1
                                    m.Separators.Filter.AliasName = objDoc.Separator.Trim()
                                    m.Separators.Fill()
                                    If m.Separators.Count >= 1 Then
                                        objDoc.Separator = m.Separators.Item(0).Name
                                    End If
                                End If
                                ' The same alias lookup as for separators. A matching divider row
                                ' replaces the document's value with its Name, and m.Dividers is
                                ' left holding at most that row.
                                If objDoc.Divider.Trim <> String.Empty Then
                                    m.Dividers.Filter = New JalneVan.Filter.DividerFilter
                                    m.Dividers.Filter.RangeBegin = 1
                                    m.Dividers.Filter.RangeLength = 1
                                    m.Dividers.Filter.AliasName = objDoc.Divider.Trim()
                                    m.Dividers.Fill()
                                    If m.Dividers.Count >= 1 Then
                                        objDoc.Divider = m.Dividers.Item(0).Name
                                    End If
                                End If
                                ' Revisions are made only when the project enables them with a
                                ' non-zero NumRevisions and the caller asked for CreateRevision.
                                ' They also require a stored document that is not a master sheet.
                                ' A handler of FBEvent_Before_Doc_Revision can cancel just the
                                ' revision; the save itself still goes ahead.
                                If (m.EnableRevisions AndAlso (m.NumRevisions <> 0)) And (objDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision) Then
                                    If objDoc.ID <> 0 AndAlso objDoc.IsMasterSheet = False Then
                                        objevent = New FBEventArgs.OpEventArgs
                                        objevent.Cancel = False
                                        RaiseEvent FBEvent_Before_Doc_Revision(Me, objDoc, objevent)
                                        If objevent.Cancel = False Then
                                            Dim objRevDoc As Document = Nothing
                                            Try
                                                ' The revision is a copy of the stored root version:
                                                ' the document itself when RevDocumentID is 0,
                                                ' otherwise the root it points to. Clearing
                                                ' DocumentID makes Save insert the copy as a new
                                                ' row, with Revision status and RevDocumentID
                                                ' pointing back at the root.
                                                objRevDoc = GetObjectItem(FBEnumerations.ObjectType.Document, IIf(objDoc.RevDocumentID = 0, objDoc.ID, objDoc.RevDocumentID))
                                                objRevDoc.PopulateDocument(True)
                                                objRevDoc.Annotations.Fill()
                                                objRevDoc.DocumentID = 0
                                                objRevDoc.Status = FBEnumerations.DocumentStatus.Revision
                                                objRevDoc.RevDocumentID = IIf(objDoc.RevDocumentID = 0, objDoc.ID, objDoc.RevDocumentID)
                                                objRevDoc.Save()
                                                Dim AppliedGroup As Group = m.GetAppliedGroup(LoggedInUser)
                                                ' Annotations move to the copy only if the user's
                                                ' applied group has AddAndSaveAnnotations. Each
                                                ' annotation not flagged for deletion gets ID 0 and
                                                ' the copy's ID, so it saves as a new row and the
                                                ' root's annotations stay in place.
                                                If AppliedGroup.AddAndSaveAnnotations Then
                                                    For Each objAnnotation As Annotation In objRevDoc.Annotations
                                                        If objAnnotation.SyncFlag <> FBEnumerations.ObjectSyncFlag.Delete Then
                                                            objAnnotation.ID = 0
                                                            objAnnotation.DocumentID = objRevDoc.ID
                                                            objAnnotation.Save()
                                                        End If
                                                    Next
                                                End If
                                            Catch ex As Exception
                                                Throw ex
                                            End Try
                                            objevent = New FBEventArgs.OpEventArgs
                                            objevent.Cancel = False
                                            RaiseEvent FBEvent_After_Doc_Revision(Me, objDoc, objevent)
                                            ' When the document being saved is itself a revision,
                                            ' it takes over the root's ID and becomes Active, so
                                            ' the data save below overwrites the root with this
                                            ' content. Example: saving revision 57, whose
                                            ' RevDocumentID is 12, first copies document 12 into a
                                            ' new revision row, then writes this content as
                                            ' document 12.
                                            If objDoc.RevDocumentID <> 0 Then
                                                objDoc.ID = objDoc.RevDocumentID
                                                objDoc.RevDocumentID = 0
                                                objDoc.Status = FBEnumerations.DocumentStatus.Active
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' A second cancellable event wraps only the data write. Cancelling returns 0
                    ' from inside the Try, so the Finally still closes a connection this call
                    ' opened, but no after-save event or audit entry follows.
                    Dim objevArgs As New FBEventArgs.DataOpEventArgs
                    objevArgs.IsLocal = m_DataObject.Local
                    objevArgs.Cancel = False
                    objevArgs.Message = String.Empty
                    RaiseEvent FBEvent_Before_Save_Data(Me, objDoc, objevArgs)
                    If objevArgs.Cancel = True Then
                        Return 0
                    End If
                    ' The data layer returns the document's ID. It is copied to DocumentID at once
                    ' so the post-save steps below see the stored ID, even for a new document.
                    Id = m_DataObject.SaveObjectItem_Document(objDoc)
                    objDoc.DocumentID = Id
                    RaiseEvent FBEvent_After_Save_Data(Me, objDoc, objevArgs)
                    'Only on new Doc processing
                    If m_DataObject.Local = True Then
                        ' The project is found through FindParent first. If that fails or returns
                        ' something other than a Project, MakeBaseObjectParent is used once, and a
                        ' second time when the first step yields the File. oFi therefore ends up
                        ' as the owning Project or Nothing.
                        Dim oFo As Object = Nothing
                        Dim oFi As Project = Nothing
                        Try
                            oFo = objDoc.FindParent(FBEnumerations.ObjectType.Project)
                        Catch exproj As Exception

                        End Try
                        'If Document is Orphaned than find the Project Object
                        If (oFo Is Nothing) Or Not (TypeOf oFo Is Project) Then
                            Try
                                oFo = MakeBaseObjectParent(objDoc)
                                If TypeOf oFo Is File Then
                                    oFo = MakeBaseObjectParent(CType(oFo, Base))
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        If (TypeOf oFo Is Project) Then
                            oFi = DirectCast(oFo, Project)
                        End If

                        ' kindofQueue is 1 or 2 when the IndexingQueueConversion setting holds
                        ' that number, and 0 for a blank setting or any other number. It is passed
                        ' to the document-set calls below.
                        Dim kindofQueue As Integer = 0

                        If Not String.IsNullOrEmpty(Settings.GetPropertyValue("IndexingQueueConversion")) Then
                            Select Case Convert.ToInt32(Settings.GetPropertyValue("IndexingQueueConversion"))
                                Case 1
                                    kindofQueue = 1

                                Case 2
                                    kindofQueue = 2
                            End Select
                        End If

                        ' This applies only to a new document (intDocID = 0) that has no
                        ' DocSetGUID and is flagged IsIndexing.
                        If (intDocID = 0) And (objDoc.DocSetGUID = Nothing) And (objDoc.IsIndexing = True) Then
                            'Document document zones. convert to docset, save, and convert back to document. done!
                            If objDoc.Extension = "TIF" OrElse objDoc.Extension = "TIFF" Then
                                ' TIF and TIFF documents are split with ConvertToDocSet. Each
                                ' resulting document inherits the parent's SaveStyle and any blank
                                ' user or user-name fields, then goes through SaveObjectItem
                                ' itself on this call's connection. Other extensions go to
                                ' SaveXPFB_DelayDocSetRole with the same queue kind.
                                objDoc.ConvertToDocSet(kindofQueue, 300, False, FBEnumerations.RouteType.Unknown)

                                For Each objDoc2 As Document In objDoc.DocSet
                                    If objDoc2.UserCreated = 0 Then objDoc2.UserCreated = objDoc.UserCreated
                                    If objDoc2.UserFiled = 0 Then objDoc2.UserFiled = objDoc.UserFiled

                                    If objDoc2.UserNameCreated = String.Empty Then objDoc2.UserNameCreated = objDoc.UserNameCreated
                                    If objDoc2.UserNameFiled = String.Empty Then objDoc2.UserNameFiled = objDoc.UserNameFiled

                                    objDoc2.SaveStyle = objDoc.SaveStyle

                                    SaveObjectItem(objDoc2)
                                Next
                            Else
                                'Just save and delay by the docset role
                                SaveXPFB_DelayDocSetRole(objDoc, kindofQueue)
                            End If
                            ' The parent is saved again so that the changes made to it by the
                            ' conversion reach the data store.
                            m_DataObject.SaveObjectItem_Document(objDoc)
                        ElseIf ((Not String.IsNullOrEmpty(objDoc.Tag)) AndAlso ("PDF,DOC,DOCX,XLS,XLSX".Contains(objDoc.Extension))) Then

                            ' Reached for tagged documents whose extension passes a substring
                            ' search of the list string, so both DOC and DOCX pass. Only a Tag
                            ' equal to REJECTFROMQC (any case) acts. The document is re-queued
                            ' with the delayed doc-set role, then detached from its document set
                            ' (role None, no GUID) and saved again.
                            If (Not String.IsNullOrEmpty(objDoc.Tag)) Then
                                If objDoc.Tag IsNot Nothing AndAlso Convert.ToString(objDoc.Tag).ToUpper() = "REJECTFROMQC" Then

                                    SaveXPFB_DelayDocSetRole(objDoc, kindofQueue)
                                    objDoc.DocSetRole = FBEnumerations.DocSetRole.None

                                    objDoc.DocSetGUID = Nothing

                                    m_DataObject.SaveObjectItem_Document(objDoc)
                                End If
                            End If
                        End If

                        'This Code must be stable in Remote or Down Sync situations.
                        If (objDoc.FileID > 0) AndAlso ((intDocID = 0) Or (objDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting)) _
                        AndAlso (objDoc.Status <> FBEnumerations.DocumentStatus.Revision) _
                        AndAlso (objDoc.SaveStyle <> FBEnumerations.DocumentSaveStyle.BypassProjectLevelRouting) Then
                            ' Project-level routing applies to a document in a file when it is new
                            ' or SaveStyle is ProjectLevelRouting. The document must also not be a
                            ' revision, and BypassProjectLevelRouting must not have been
                            ' requested. The project's NewDocRoute is then applied if one is set.
                            If oFi IsNot Nothing Then
                                'We don't want to fire a DecRoute when a File is saving an existing Document
                                If oFi.NewDocRoute <> 0 Then
                                    Dim BRoute As Boolean = True
                                    Try
                                        ' BRoute depends on NewDocRouteAction. Every_Page always
                                        ' routes, and a master sheet never routes.
                                        ' First_Document_In_File routes only if the file holds no
                                        ' other non-master document. Any other action routes
                                        ' unless another non-master document in the file was
                                        ' created within the last 30 seconds; for example, a
                                        ' second document created 10 seconds after the first is
                                        ' not routed. A failure while deciding, or a file that
                                        ' does not load, means no route.
                                        If oFi.NewDocRouteAction = FBEnumerations.DocumentRouteAction.Every_Page Then
                                            BRoute = True
                                        ElseIf objDoc.IsMasterSheet = True Then
                                            BRoute = False
                                        Else
                                            Dim objFi As File = GetObjectItem(FBEnumerations.ObjectType.File, objDoc.FileID)
                                            If objFi IsNot Nothing Then
                                                objFi.Documents.Fill()
                                                Dim dtmLastDoc As Date = Date.MinValue
                                                For Each objDoc2 As Document In objFi.Documents
                                                    ' The document just saved is excluded by comparing
                                                    ' DocumentID. Master sheets are ignored for both the
                                                    ' first-document test and the latest creation date.
                                                    If objDoc2.IsMasterSheet = False And objDoc2.DocumentID <> objDoc.DocumentID Then
                                                        If oFi.NewDocRouteAction = FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                                            BRoute = False
                                                        End If
                                                        If objDoc2.DateCreated > dtmLastDoc Then
                                                            dtmLastDoc = objDoc2.DateCreated
                                                        End If
                                                    End If
                                                Next
                                                If oFi.NewDocRouteAction <> FBEnumerations.DocumentRouteAction.First_Document_In_File Then
                                                    Dim dtmCompareDate As Date = Now.AddSeconds(-30)
                                                    If dtmLastDoc > dtmCompareDate Then BRoute = False
                                                End If
                                            Else
                                                BRoute = False
                                            End If
                                        End If
                                    Catch ex As Exception
                                        BRoute = False
                                    End Try
                                    If BRoute = True Then
                                        Try
                                            ' m_EveryDocumentRouteOccurances is shared instance
                                            ' state that the Finally resets to 0. It can pass 1
                                            ' only when this block is entered again before an
                                            ' outer call's Finally runs. It therefore caps nested
                                            ' routing at five levels and throws the
                                            ' Admin_Viewer_String309 resource message on the
                                            ' sixth.
                                            m_EveryDocumentRouteOccurances += 1
                                            If m_EveryDocumentRouteOccurances > 5 Then
                                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Resources.Admin_Viewer_String309), Me)
                                            End If
                                            ' For a Process route, the route applied is the
                                            ' published route of its latest published revision;
                                            ' diagrams are not loaded for that lookup. Any other
                                            ' route type is applied as stored. Any failure,
                                            ' including the nesting cap, is rethrown wrapped in an
                                            ' FBException.
                                            Dim objRoute As Route = GetObjectItem(FBEnumerations.ObjectType.Route, oFi.NewDocRoute)

                                            Dim objPublishedRoute As Route = Nothing
                                            If objRoute.RouteType = FBEnumerations.RouteType.Process Then
                                                objRoute.Revisions.Filter.LoadDiagram = False
                                                objRoute.Revisions.Fill()
                                                objPublishedRoute = GetObjectItem(FBEnumerations.ObjectType.Route, objRoute.Revisions.GetLatestPublishedRevision.PublishedRouteID)
                                            Else
                                                objPublishedRoute = objRoute
                                            End If
                                            objDoc.Route(objPublishedRoute)

                                        Catch ex As Exception
                                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                        Finally
                                            m_EveryDocumentRouteOccurances = 0
                                        End Try
                                    End If
                                    m_EveryDocumentRouteOccurances = 0
                                End If
                            End If
                        End If


                        ' Renditions run only when binary data is present and the document reports
                        ' both IsRenderable and AllowSaveBinaryData.
                        If (Not objDoc.BinaryData Is Nothing) AndAlso objDoc.IsRenderable AndAlso objDoc.AllowSaveBinaryData Then
                            Dim intRendType As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.NoRenditions
                            Dim intRenEnum As FBEnumerations.RenditionAction = FBEnumerations.RenditionAction.AllPages
                            Dim theMaxDim As Integer = 800
                            ' Rendition settings come from the project unless it says NoRenditions
                            ' or MainSettings. MainSettings reads RenditionPerformed from the
                            ' global settings, falling back to NoRenditions when that value will
                            ' not convert. It reads the action and maximum dimension only when the
                            ' global mode is OnUpload. Without a project, the defaults (no
                            ' renditions, all pages, 800) stand.
                            If (Not oFi Is Nothing) AndAlso (oFi.RenditionPerformed <> FBEnumerations.RenditionPerformed.NoRenditions) AndAlso (oFi.RenditionPerformed <> FBEnumerations.RenditionPerformed.MainSettings) Then
                                intRendType = oFi.RenditionPerformed
                                intRenEnum = oFi.RenditionAction
                                theMaxDim = oFi.RenditionMaximumDimension
                            ElseIf Not oFi Is Nothing AndAlso (oFi.RenditionPerformed = FBEnumerations.RenditionPerformed.MainSettings) Then
                                If Not Settings.Filled Then
                                    Settings.Fill()
                                End If
                                Try
                                    intRendType = CInt(Settings.GetPropertyValue("RenditionPerformed"))
                                Catch ex As Exception
                                    intRendType = FBEnumerations.RenditionPerformed.NoRenditions
                                End Try
                                If intRendType = FBEnumerations.RenditionPerformed.OnUpload Then
                                    intRenEnum = CInt(Settings.GetPropertyValue("RenditionAction"))
                                    theMaxDim = CInt(Settings.GetPropertyValue("RenditionMaximumDimension"))

                                End If
                            End If

                            If intRendType <> FBEnumerations.RenditionPerformed.NoRenditions Then
                                ' For a stored document, every active page image is deleted and
                                ' the collection reset, so new renders replace earlier pages. This
                                ' happens in any rendition mode other than NoRenditions, even when
                                ' no new render follows.
                                If objDoc.DocumentID > 0 Then
                                    objDoc.PageImages.Filter.Status = FBEnumerations.PageStatus.Active
                                    objDoc.PageImages.Filter.DocumentID = objDoc.DocumentID

                                    GetCollection(objDoc.PageImages)
                                    If (objDoc.PageImages.Count > 0) Then
                                        For Each pg As Page In objDoc.PageImages
                                            pg.Delete()
                                        Next
                                        objDoc.PageImages = New PageCollection
                                    End If
                                End If
                                ' Pages are rendered as JPEG only in OnUpload mode, and only for
                                ' documents that are not already browser-renderable images.
                                ' FirstPageOnly renders one page and AllPages renders every page.
                                ' Each resulting Page is saved through this method, which stamps
                                ' its creation user and date.
                                If intRendType = FBEnumerations.RenditionPerformed.OnUpload Then
                                    If objDoc.IsBrowserRenderableImage = False Then
                                        ' A maximum dimension of 16 or less is replaced by 800.
                                        If theMaxDim <= 16 Then
                                            theMaxDim = 800
                                        End If
                                        Select Case intRenEnum
                                            Case FBEnumerations.RenditionAction.FirstPageOnly
                                                objDoc.RenderFirstPage(Rendition.RenditionFormatType.Jpeg)
                                            Case FBEnumerations.RenditionAction.AllPages
                                                objDoc.RenderAllPages(Rendition.RenditionFormatType.Jpeg)
                                        End Select
                                        For Each objPage As Page In objDoc.PageImages
                                            SaveObjectItem(objPage)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf TypeOf Sender Is DocumentComment Then
                    Id = m_DataObject.SaveObjectItem_DocumentComment(Sender)
                ElseIf TypeOf Sender Is DocumentRel Then
                    Id = m_DataObject.SaveObjectItem_DocumentRel(Sender)
                ElseIf TypeOf Sender Is DocumentSec Then
                    Id = m_DataObject.SaveObjectItem_DocumentSec(Sender)
                ElseIf TypeOf Sender Is SubDivider Then
                    Id = m_DataObject.SaveObjectItem_SubDivider(Sender)
                ElseIf TypeOf Sender Is DocumentSig Then
                    ' On a local connector, marking a signature Deleted also records the current
                    ' user as DelUserID.
                    If m_DataObject.Local Then
                        If CType(Sender, DocumentSig).Status = FBEnumerations.DocumentSigStatus.Deleted Then
                            CType(Sender, DocumentSig).DelUserID = LoggedInUser.ID
                        End If
                    End If
                    Id = m_DataObject.SaveObjectItem_DocumentSig(Sender)
                ElseIf TypeOf Sender Is Eform Then
                    Dim mypform As Eform = CType(Sender, Eform)
                    WireObject(mypform)
                    ' DateChanged is stamped only on a local connector. A remote save keeps
                    ' whatever value the form carries.
                    If m_DataObject.Local Then
                        mypform.DateChanged = Date.Now
                    End If
                    Id = m_DataObject.SaveObjectItem_Eform(mypform)
                    CacheTable_Clear(FBEnumerations.ObjectType.EformCollection)
                ElseIf TypeOf Sender Is EformProcess Then
                    Id = m_DataObject.SaveObjectItem_EformProcess(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.EformProcessCollection)
                ElseIf TypeOf Sender Is EformProcessStep Then
                    Id = m_DataObject.SaveObjectItem_EformProcessStep(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.EformProcessStepCollection)
                ElseIf TypeOf Sender Is FormCategory Then
                    Id = m_DataObject.SaveObjectItem_FormCategory(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FormCategory)
                ElseIf TypeOf Sender Is ErrorLogEntry Then
                    Id = m_DataObject.SaveObjectItem_ErrorLogEntry(Sender)
                ElseIf TypeOf Sender Is ExtendedProperty Then
                    Id = m_DataObject.SaveObjectItem_ExtendedProperty(Sender)
                ElseIf TypeOf Sender Is ExternalDocument Then
                    Id = m_DataObject.SaveObjectItem_ExternalDocument(Sender)
                ElseIf TypeOf Sender Is ExtraData Then
                    Id = m_DataObject.SaveObjectItem_ExtraData(Sender)
                ElseIf TypeOf Sender Is FBRegexPattern Then
                    Id = m_DataObject.SaveObjectItem_FBRegexPattern(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FBRegexPattern)
                ElseIf TypeOf Sender Is Field Then
                    'If they weren't sent, set them here.
                    If CType(Sender, Field).FieldID = 0 Then
                        ' Creation stamps are set only for a new field (FieldID 0). The
                        ' modification stamps are refreshed on every save.
                        CType(Sender, Field).CreatedByID = LoggedInUser.ID
                        CType(Sender, Field).CreatedDate = Date.Now
                    End If
                    CType(Sender, Field).ModifiedByID = LoggedInUser.ID
                    CType(Sender, Field).ModifiedDate = Date.Now
                    Id = m_DataObject.SaveObjectItem_Field(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FieldCollection)
                ElseIf TypeOf Sender Is FieldSecurity Then
                    Id = m_DataObject.SaveObjectItem_FieldSecurity(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FieldSecurityCollection)
                ElseIf TypeOf Sender Is File Then
                    ' DateChanged is always refreshed for files. FileCreatedOverride suppresses
                    ' the ChangedBy stamp for one save and is then reset to False, so the next
                    ' save stamps ChangedBy again.
                    Dim objFile As File = DirectCast(Sender, File)
                    objFile.DateChanged = Date.Now
                    If objFile.FileCreatedOverride = False Then
                        objFile.ChangedBy = LoggedInUser.ID
                    Else
                        objFile.FileCreatedOverride = False
                    End If

                    WireObject(objFile)
                    ' On a local connector, CheckLockingRights runs before any change. The paths
                    ' below then differ by SaveStyle and SaveNotesOnly, and all of them need the
                    ' file's project.
                    If m_DataObject.Local Then
                        CheckLockingRights(objFile)
                        If objFile.ProjectID <> 0 Then
                            Dim objProj As Project = GetObjectItem(FBEnumerations.ObjectType.Project, objFile.ProjectID)
                            objProj.Fields.Fill()
                            ' ResolvedDataError saves directly after normalising date fields: each
                            ' non-empty date field is rewritten by ConvertToDBDate. An exception
                            ' whose message is exactly "Date out of range" becomes
                            ' File_DateFieldValue_OutOfRange_Error, with a message naming the
                            ' field number and name. Any other conversion error is wrapped with
                            ' Error_None. Merging, uniqueness and FileVerify are not applied on
                            ' this path.
                            If objFile.SaveStyle = FBEnumerations.FileSaveStyle.ResolvedDataError Then
                                For Each fld As Field In objProj.Fields
                                    If fld.Type = FBEnumerations.FieldType.DateField Then
                                        If String.IsNullOrEmpty(objFile.Field(fld.Number)) = False Then
                                            Try
                                                objFile.Field(fld.Number) = ConvertToDBDate(objFile.Field(fld.Number))
                                            Catch ex As Exception
                                                If ex.Message = "Date out of range" Then
                                                    Throw New FBException(FBEnumerations.ErrorCodes.File_DateFieldValue_OutOfRange_Error, New Exception(String.Format(My.Resources.Resources.File_DateFieldSave, fld.Number, fld.Name)), Me)
                                                Else
                                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                                End If
                                            End Try
                                        End If
                                    End If
                                Next
                                Id = m_DataObject.SaveObjectItem_File(Sender)
                                CacheTable_Clear(FBEnumerations.ObjectType.FileCollection)
                            Else
                                ' A notes-only save reloads the stored file, normalises its date
                                ' fields as above and takes only Notes from the caller's object
                                ' before saving. Other in-memory edits are dropped.
                                If objFile.SaveNotesOnly Then
                                    Dim strNotes As String = objFile.Notes
                                    objFile = GetObjectItem(FBEnumerations.ObjectType.File, objFile.ID)
                                    For Each fld As Field In objProj.Fields
                                        If fld.Type = FBEnumerations.FieldType.DateField Then
                                            If String.IsNullOrEmpty(objFile.Field(fld.Number)) = False Then
                                                Try
                                                    objFile.Field(fld.Number) = ConvertToDBDate(objFile.Field(fld.Number))
                                                Catch ex As Exception
                                                    If ex.Message = "Date out of range" Then
                                                        Throw New FBException(FBEnumerations.ErrorCodes.File_DateFieldValue_OutOfRange_Error, New Exception(String.Format(My.Resources.Resources.File_DateFieldSave, fld.Number, fld.Name)), Me)
                                                    Else
                                                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                                                    End If
                                                End Try

                                            End If
                                        End If
                                    Next
                                    objFile.Notes = strNotes
                                    Id = m_DataObject.SaveObjectItem_File(objFile)
                                    CacheTable_Clear(FBEnumerations.ObjectType.FileCollection)
                                Else
                                    ' Nothing entries in the field array become empty strings,
                                    ' because the checks below call Length on each field value and
                                    ' compare it.
                                    For i = 0 To objFile.Field.GetUpperBound(0)
                                        If objFile.Field(i) Is Nothing Then
                                            objFile.Field(i) = String.Empty
                                        End If
                                    Next

                                    ' When RemoteID is 0, it is looked up through the first
                                    ' FileRelation that lists this project as related. If both
                                    ' field numbers are set, the main project's files whose
                                    ' MainProjectField equals this file's RelatedProjectField
                                    ' value are fetched, sorted by FileID. The first FileID
                                    ' becomes RemoteID; with no match, RemoteID stays 0.
                                    If objFile.RemoteID = 0 Then
                                        FileRelations.Filter.RelatedProjectIDs.Add(objFile.ProjectID)
                                        FileRelations.Fill()
                                        If FileRelations.Count > 0 Then
                                            Dim frel As FileRelation = FileRelations.Item(0)
                                            If (frel.MainProjectField > 0) AndAlso (frel.RelatedProjectField > 0) Then
                                                Dim relProj As Project = GetObjectItem(FBEnumerations.ObjectType.Project, frel.ProjectID)
                                                relProj.Fields.Fill()
                                                Dim theField As Field = relProj.Fields.FindField(frel.MainProjectField)
                                                Dim fLong As Integer = Convert.ToInt32(frel.MainProjectField)
                                                Dim fReferee As Integer = Convert.ToInt32(frel.RelatedProjectField)
                                                ' AutoCounter, Number and DateField values are
                                                ' matched by setting both Field and FieldTo to the
                                                ' value. Other types set only Field, with "~"
                                                ' appended. The merge filter below uses the same
                                                ' pattern; the uniqueness check builds its filter
                                                ' with its own variant.
                                                If (theField.Type = FBEnumerations.FieldType.AutoCounter) _
                                                    Or (theField.Type = FBEnumerations.FieldType.Number) _
                                                    Or (theField.Type = FBEnumerations.FieldType.DateField) Then
                                                    relProj.Files.Filter.Field(fLong) = objFile.Field(fReferee)
                                                    relProj.Files.Filter.FieldTo(fLong) = objFile.Field(fReferee)
                                                Else
                                                    relProj.Files.Filter.Field(fLong) = objFile.Field(fReferee) & "~"
                                                End If
                                                relProj.Files.Filter.Sort = "FileID"
                                                relProj.Files.Fill()
                                                If relProj.Files.Count > 0 Then
                                                    objFile.RemoteID = relProj.Files.Item(0).FileID
                                                End If
                                            End If
                                        End If
                                    End If

                                    Dim boolTryToSaveIt As Boolean = True

                                    ' SaveStyle falls back from the file to the project to
                                    ' MergeFirst when it is Unknown. Files in QualityControl
                                    ' status, or tagged RESTORE_FROM_RECYCLE, are always saved as
                                    ' NewFile and so skip the merge search.
                                    If objProj.SaveStyle = FBEnumerations.FileSaveStyle.Unknown Then objProj.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst
                                    If objFile.SaveStyle = FBEnumerations.FileSaveStyle.Unknown Then objFile.SaveStyle = objProj.SaveStyle
                                    If CType(objFile.Status, Integer) = CType(FBEnumerations.FileStatus.QualityControl, Integer) Then
                                        objFile.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
                                    End If
                                    If Convert.ToString(objFile.Tag) = "RESTORE_FROM_RECYCLE" Then
                                        objFile.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
                                    End If
                                    ' The merge search looks for active files in the same project
                                    ' whose fields match this one. MergeFirst matches on every
                                    ' field, and KeyFieldMerge only on fields marked KeyField.
                                    ' boolTryToSaveIt becomes False when the search is abandoned.
                                    If objFile.SaveStyle <> FBEnumerations.FileSaveStyle.NewFile AndAlso objFile.SaveStyle <> FBEnumerations.FileSaveStyle.OverrideLock AndAlso CType(objFile.Status, Integer) <> CType(FBEnumerations.FileStatus.QualityControl, Integer) Then

                                        Dim objNew As New FileCollection
                                        WireCollection(objNew)
                                        objNew.Filter.Status = FBEnumerations.FileStatus.Active
                                        objNew.Filter.ProjectID = objFile.ProjectID
                                        If objFile.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst Then
                                            For i = 0 To objFile.Field.GetUpperBound(0)
                                                ' Chr(160) is replaced by a normal space in both
                                                ' bounds before matching.
                                                objNew.Filter.Field(i) = Replace(objFile.Field(i), Chr(160), " ")
                                                objNew.Filter.FieldTo(i) = Replace(objFile.Field(i), Chr(160), " ")
                                                Dim objFldTst As Field = objProj.Fields.FindField(i)
                                                If Not objFldTst Is Nothing Then
                                                    ' The ElseIf is reached only for AutoCounter,
                                                    ' DateField and Number fields, so of its two types
                                                    ' only AutoCounter can match there. A new file
                                                    ' (FileID 0) with such a field in the match is
                                                    ' switched to NewFile, and the search is abandoned
                                                    ' at once.
                                                    If Not objFldTst.Type = FBEnumerations.FieldType.AutoCounter And Not objFldTst.Type = FBEnumerations.FieldType.DateField And Not objFldTst.Type = FBEnumerations.FieldType.Number Then
                                                        objNew.Filter.Field(i) &= "~"
                                                    ElseIf objFldTst.Type = FBEnumerations.FieldType.AutoText OrElse objFldTst.Type = FBEnumerations.FieldType.AutoCounter Then
                                                        If objFile.FileID = 0 Then
                                                            'Need to look in FBM first.
                                                            objFile.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
                                                            boolTryToSaveIt = False
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        ElseIf objFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge Then
                                            ' The same matching and abandon rule as MergeFirst,
                                            ' but only key fields are placed in the filter, so
                                            ' non-key fields may differ.
                                            For i = 0 To objFile.Field.GetUpperBound(0)
                                                Dim objFldTst As Field = objProj.Fields.FindField(i)
                                                If Not objFldTst Is Nothing Then
                                                    If objFldTst.KeyField = True Then
                                                        objNew.Filter.Field(i) = objFile.Field(i)
                                                        objNew.Filter.FieldTo(i) = objFile.Field(i)
                                                        If Not objFldTst.Type = FBEnumerations.FieldType.AutoCounter And Not objFldTst.Type = FBEnumerations.FieldType.DateField And Not objFldTst.Type = FBEnumerations.FieldType.Number Then
                                                            objNew.Filter.Field(i) &= "~"
                                                        ElseIf objFldTst.Type = FBEnumerations.FieldType.AutoText OrElse objFldTst.Type = FBEnumerations.FieldType.AutoCounter Then
                                                            If objFile.FileID = 0 Then
                                                                'Need to look in FBM first.
                                                                objFile.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
                                                                boolTryToSaveIt = False
                                                                Exit For
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' SkipDateConversion is set so the date values copied from
                                        ' the file are used in the filter as they are.
                                        If boolTryToSaveIt = True Then
                                            objNew.Filter.SkipDateConversion = True

                                            objNew.Fill()
#Region "Merge Code"

                                            ' === Merge the extradata.
                                            Dim edels As ExtraDataCollection = objFile.ExtraData
                                            '=== dont want duplicate dates showing up when collapsing the files.
                                            For Each ofile As File In objNew
                                                ' CheckLockingRights is applied to each matching
                                                ' file before it can be merged.
                                                CheckLockingRights(ofile)
                                                If ofile.FileID <> objFile.FileID Then
                                                    ' A new file that matches an existing one is not
                                                    ' inserted. objFile is replaced by the stored file,
                                                    ' which takes over only Tag and FileVerifyLevels,
                                                    ' and the loop stops at the first match (for
                                                    ' KeyFieldMerge, the first whose KeyField value is
                                                    ' equal). From here on, objFile is no longer the
                                                    ' Sender object.
                                                    If objFile.FileID = 0 Then
                                                        'IF doing autocounter stuff then one project is used to generate the next number. merge and make it match
                                                        '                            if you are being told to do the match then oFile.Field(objProj.KeyField) should match or you do nothing yet.
                                                        If objFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge Then
                                                            If objFile.Field(objProj.KeyField) <> ofile.Field(objProj.KeyField) Then Continue For
                                                        End If
                                                        ofile.Tag = objFile.Tag
                                                        ofile.FileVerifyLevels = objFile.FileVerifyLevels
                                                        objFile = ofile
                                                        Exit For
                                                    Else
                                                        ' An existing file that matches another has its
                                                        ' references swapped: objFile becomes the matched
                                                        ' stored file, and ofile becomes the one being
                                                        ' saved. That file is then emptied into objFile and
                                                        ' deleted. For KeyFieldMerge, a candidate whose
                                                        ' KeyField value differs is skipped.
                                                        If objFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge Then
                                                            If objFile.Field(objProj.KeyField) <> ofile.Field(objProj.KeyField) Then Continue For
                                                            Dim objHolder As File = objFile
                                                            objFile = ofile
                                                            ofile = objHolder
                                                            objFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge
                                                        ElseIf objFile.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst Then
                                                            Dim objHolder As File = objFile
                                                            objFile = ofile
                                                            ofile = objHolder
                                                            objFile.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst
                                                        End If
                                                        ' Every document of the absorbed file moves to the
                                                        ' surviving file with SortOrder 0.
                                                        ofile.Documents.Fill()
                                                        For Each doc As Document In ofile.Documents

                                                            Dim strField1 As String = String.Empty
                                                            Dim blnBase As Boolean = False

                                                            ' Master sheets with the same divider are combined.
                                                            ' The surviving file's master sheet for that divider
                                                            ' is read and deleted, its text is joined with this
                                                            ' one's, and the entries are rebuilt in sorted
                                                            ' order. This document is then saved with
                                                            ' Save(True).
                                                            If objFile.ProjectID = objFile.ProjectID AndAlso doc.IsMasterSheet Then
                                                                Dim strDiv As String = doc.Divider
                                                                objFile.Documents.Filter.Divider = strDiv
                                                                objFile.Documents.Filter.IsMasterSheet = Core.Models.Enums.TriState.TrueValue
                                                                objFile.Documents.Fill()
                                                                If objFile.Documents.Count > 0 Then
                                                                    For Each doc2 As Document In objFile.Documents
                                                                        If doc2.IsMasterSheet AndAlso doc2.Divider = strDiv Then
                                                                            blnBase = True
                                                                            doc2.PopulateDocument()
                                                                            strField1 = strField1 & FBFunctions.ByteToString(doc2.BinaryData)
                                                                            doc2.Delete()
                                                                            Exit For
                                                                        End If
                                                                    Next
                                                                End If
                                                                If blnBase Then
                                                                    doc.PopulateDocument()
                                                                    strField1 = strField1 & FBFunctions.ByteToString(doc.BinaryData)
                                                                    Dim oal As New ArrayList
                                                                    ' The master-sheet text is a sequence of entries,
                                                                    ' each ended by "||||" and shaped as
                                                                    ' "date||by||entry". Pieces with fewer than three
                                                                    ' parts, such as the empty tail after the last
                                                                    ' separator, are dropped. Example:
                                                                    ' "d1||ann||x||||d2||bob||y||||" gives two entries.
                                                                    Dim aMaster() As String = Split(strField1, "||||")
                                                                    For Each strEntry As String In aMaster
                                                                        Dim astrEntry() As String = Split(strEntry, "||")
                                                                        If astrEntry.Length >= 3 Then
                                                                            Dim oMasterSht As New FBMasterSheetComparer
                                                                            oMasterSht.entryDate = Convert.ToDateTime(astrEntry(0))
                                                                            oMasterSht.entryBy = astrEntry(1)
                                                                            oMasterSht.entry = astrEntry(2)
                                                                            oal.Add(oMasterSht)
                                                                        End If
                                                                    Next
                                                                    ' Sorting uses FBMasterSheetComparer's own
                                                                    ' comparison. The entries are then joined back in
                                                                    ' the same format, with the date written in its
                                                                    ' default string form.
                                                                    oal.Sort()

                                                                    Dim strMasterSheet As String = String.Empty
                                                                    For Each oComp As FBMasterSheetComparer In oal
                                                                        strMasterSheet &= oComp.entryDate & "||" & oComp.entryBy & "||" & oComp.entry & "||||"
                                                                    Next

                                                                    doc.BinaryData = FBFunctions.StringToByte(strMasterSheet)
                                                                End If
                                                            End If
                                                            doc.SortOrder = 0
                                                            doc.FileID = objFile.FileID
                                                            If blnBase Then
                                                                doc.Save(True)
                                                            Else
                                                                doc.Save()
                                                            End If
                                                        Next
                                                        ' CARs, checkouts, extra data and requests are moved
                                                        ' in turn by setting each one's FileID to the
                                                        ' surviving file's and saving it.
                                                        ofile.CARs.Fill()
                                                        For Each car As CAR In ofile.CARs
                                                            car.FileID = objFile.FileID
                                                            car.Save()
                                                        Next
                                                        ofile.Checkouts.Fill()
                                                        For Each check As Checkout In ofile.Checkouts
                                                            check.FileID = objFile.FileID
                                                            check.Save()
                                                        Next
                                                        ofile.ExtraData.Fill()
                                                        For Each exdata As ExtraData In ofile.ExtraData
                                                            exdata.FileID = objFile.FileID
                                                            exdata.Save()
                                                        Next
                                                        ofile.Requests.Fill()
                                                        For Each req As Request In ofile.Requests
                                                            req.FileID = objFile.FileID
                                                            req.Save()
                                                        Next
                                                        ' The absorbed file is deleted only after all its
                                                        ' children have moved.
                                                        ofile.Delete()
                                                        If Convert.ToString(ofile.Tag) = "VERIFYFROMQC" Then
                                                            ofile.Delete()
                                                        End If
                                                        ' For MergeFirst and KeyFieldMerge, only the first
                                                        ' merged match is absorbed. Any further matches are
                                                        ' left as they are.
                                                        If (objFile.SaveStyle = FBEnumerations.FileSaveStyle.MergeFirst) Or (objFile.SaveStyle = FBEnumerations.FileSaveStyle.KeyFieldMerge) Then
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' edels was taken from the incoming file before any
                                            ' swap. Its extra data rows are therefore saved after
                                            ' merging, even when objFile now refers to another
                                            ' object.
                                            For Each extr As ExtraData In edels
                                                extr.Save()
                                            Next
#End Region
                                        End If
                                    End If

                                    ' A blank AutoText field gets the next value derived from the
                                    ' project's newest file: the highest FileID among Active,
                                    ' Recycled and QualityControl files. If there is no such file,
                                    ' or its value is blank, the field becomes "1".
                                    Dim oSameName As New FileCollection
                                    WireCollection(oSameName)
                                    For Each fld As Field In objProj.Fields
                                        If objFile.Field(fld.Number) = String.Empty Then
                                            If fld.Type = FBEnumerations.FieldType.AutoText Then
                                                oSameName.Filter = New JalneVan.Filter.FileFilter
                                                oSameName.Filter.Sort = "FileID DESC"
                                                oSameName.Filter.ProjectID = objFile.ProjectID
                                                oSameName.Filter.RangeBegin = 1
                                                oSameName.Filter.RangeLength = 1
                                                oSameName.Filter.MultiStatusID.Add(FBEnumerations.FileStatus.Active)
                                                oSameName.Filter.MultiStatusID.Add(FBEnumerations.FileStatus.Recycled)
                                                oSameName.Filter.MultiStatusID.Add(FBEnumerations.FileStatus.QualityControl)
                                                oSameName.Fill()
                                                If oSameName.Count > 0 Then
                                                    Dim strOrig As String = oSameName(0).Field(fld.Number)
                                                    If strOrig.Length > 0 Then
                                                        strOrig.ToUpper()
                                                        Dim strCounter As String = strOrig
                                                        Dim strNum As String = String.Empty
                                                        Dim strWord As String = String.Empty
                                                        ' The stored value is scanned from right to left.
                                                        ' Trailing digits form strNum; once a non-digit is
                                                        ' met, everything to its left, digits included,
                                                        ' forms strWord. Example: "A1B22" splits into "A1B"
                                                        ' and "22".
                                                        For x = Len(strCounter) To 1 Step -1
                                                            Dim strChar As String = Mid(strCounter, x, 1)
                                                            If IsNumeric(strChar) And strWord = String.Empty Then
                                                                strNum = strChar & strNum
                                                            Else
                                                                strWord = strChar & strWord
                                                            End If
                                                        Next
                                                        ' The number is incremented and left-padded with
                                                        ' zeros to its old width, widening if the result
                                                        ' needs more digits. Example: "INV0099" gives "0099"
                                                        ' (width 4), then 100, padded to "0100", so the
                                                        ' result is "INV0100"; "A99" gives "A100". A value
                                                        ' with no trailing digit is reused unchanged.
                                                        If strNum <> String.Empty Then
                                                            Dim intLen As Integer = Len(strNum)
                                                            strNum = CDbl(strNum) + 1
                                                            If Len(strNum) > intLen Then intLen = Len(strNum)
                                                            Dim strNumSet As String = "0"
                                                            Do While strNumSet.Length < intLen
                                                                strNumSet &= "0"
                                                            Loop
                                                            strNum = Right(strNumSet & strNum, intLen)
                                                        End If
                                                        strCounter = strWord & strNum
                                                        objFile.Field(fld.Number) = strCounter
                                                    Else
                                                        objFile.Field(fld.Number) = "1"
                                                    End If
                                                Else
                                                    objFile.Field(fld.Number) = "1"
                                                End If
                                            End If
                                        End If
                                        ' A non-empty field marked Unique must not occur in
                                        ' another file of the project. The check is skipped for
                                        ' QualityControl files and for RESTORE_FROM_RECYCLE. The
                                        ' filter matches exactly for Number, AutoCounter and
                                        ' DateField and uses the "~" form in both bounds
                                        ' otherwise, with SkipDateConversion on.
                                        If objFile.Field(fld.Number).Length > 0 Then
                                            If fld.Unique Then
                                                If objFile.Status <> FBEnumerations.FileStatus.QualityControl AndAlso Convert.ToString(objFile.Tag) <> "RESTORE_FROM_RECYCLE" Then   ' skip unique checks if in QC - we already allowed them and we are restoring from recycle
                                                    oSameName.Filter = New JalneVan.Filter.FileFilter
                                                    oSameName.Filter.ProjectID = objFile.ProjectID
                                                    If fld.Type = FBEnumerations.FieldType.Number Or fld.Type = FBEnumerations.FieldType.AutoCounter Or fld.Type = FBEnumerations.FieldType.DateField Then
                                                        oSameName.Filter.Field(fld.Number) = objFile.Field(fld.Number)
                                                        oSameName.Filter.FieldTo(fld.Number) = objFile.Field(fld.Number)
                                                    Else
                                                        oSameName.Filter.Field(fld.Number) = objFile.Field(fld.Number) & "~"
                                                        oSameName.Filter.FieldTo(fld.Number) = objFile.Field(fld.Number) & "~"
                                                    End If
                                                    oSameName.Filter.SkipDateConversion = True
                                                    oSameName.Fill()
                                                    If oSameName.Count > 0 Then
                                                        ' The only match allowed is the file itself, when it
                                                        ' is already stored and is the single hit. The plain
                                                        ' Exception thrown otherwise is wrapped as
                                                        ' Data_Commit_Error by the outer Catch.
                                                        If objFile.ID <> 0 AndAlso oSameName.Count = 1 AndAlso oSameName(0).ID = objFile.ID Then
                                                            'do nothing this is a modification
                                                        Else
                                                            Throw New Exception("Field" & fld.Number & "(" & fld.Name & ")" & " is not Unique")
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next


                                    Dim strReturn As String = String.Empty
                                    ' FileVerify must pass before the data save. Otherwise its
                                    ' message, with trailing new-line characters trimmed, is
                                    ' raised as Data_Validate_Custom_Error.
                                    If FileVerify(objFile, strReturn) Then
                                        ' Auto counters are assigned just before the data save,
                                        ' for new files and for stored files whose Tag is the
                                        ' string MOVEFILE (any case).
                                        If objFile.ID = 0 OrElse (objFile IsNot Nothing AndAlso objFile.Tag IsNot Nothing AndAlso _
                                                                  TypeOf objFile.Tag Is String AndAlso objFile.Tag.ToString().
                                                                  ToUpper().Equals("MOVEFILE") AndAlso objFile.FileID > 0) Then
                                            SetAutoCounters(objFile, objProj)
                                        End If

                                        Id = m_DataObject.SaveObjectItem_File(objFile)
                                        CacheTable_Clear(FBEnumerations.ObjectType.FileCollection)
                                    Else
                                        strReturn = strReturn.TrimEnd(Environment.NewLine.ToCharArray)
                                        Dim myex As New System.Exception(strReturn)
                                        Throw New FBException(FBEnumerations.ErrorCodes.Data_Validate_Custom_Error, myex, Me)
                                    End If

                                    ' If the user's applied group for the project has
                                    ' AddNewFilesToClipboard, the saved file is added to the
                                    ' user's clipboard and the clipboard is synced. This runs on
                                    ' every save that reaches this point.
                                    Dim theGroup As Group = objProj.GetAppliedGroup(LoggedInUser.UserID)
                                    If theGroup.AddNewFilesToClipboard = True Then
                                        LoggedInUser.AddToClipboard(objFile)
                                        LoggedInUser.Clipboard.Sync()
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' On a remote connector, the file goes to the data layer with only the
                        ' DateChanged and ChangedBy handling above.
                        Id = m_DataObject.SaveObjectItem_File(Sender)
                        CacheTable_Clear(FBEnumerations.ObjectType.FileCollection)
                    End If
                ElseIf TypeOf Sender Is FileComment Then
                    Id = m_DataObject.SaveObjectItem_FileComment(Sender)
                ElseIf TypeOf Sender Is FileLabel Then
                    Id = m_DataObject.SaveObjectItem_FileLabel(Sender)
                ElseIf TypeOf Sender Is FileRelation Then
                    Id = m_DataObject.SaveObjectItem_FileRelation(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FileRelationCollection)
                ElseIf TypeOf Sender Is FileCopyRelationship Then
                    Id = m_DataObject.SaveObjectItem_FileCopyRelationship(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipCollection)
                ElseIf TypeOf Sender Is FileCopyRelationshipMatch Then
                    Id = m_DataObject.SaveObjectItem_FileCopyRelationshipMatch(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipMatchCollection)
                ElseIf TypeOf Sender Is FileCopyRelationshipMapping Then
                    Id = m_DataObject.SaveObjectItem_FileCopyRelationshipMapping(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FileCopyRelationshipMappingCollection)
                ElseIf TypeOf Sender Is FileSecurity Then
                    Id = m_DataObject.SaveObjectItem_FileSecurity(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FileSecurityCollection)
                ElseIf TypeOf Sender Is FormToken Then
                    Id = m_DataObject.SaveObjectItem_FormToken(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FormTokenCollection)
                ElseIf TypeOf Sender Is FormsReportStructure Then
                    Id = m_DataObject.SaveObjectItem_FormsReportStructure(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureCollection)
                ElseIf TypeOf Sender Is FormsReportStructureItem Then
                    Id = m_DataObject.SaveObjectItem_FormsReportStructureItem(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureItemCollection)
                ElseIf TypeOf Sender Is FormsReportStructureConfig Then
                    Id = m_DataObject.SaveObjectItem_FormsReportStructureConfig(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FormsReportStructureConfigCollection)
                ElseIf TypeOf Sender Is Group Then
                    Id = m_DataObject.SaveObjectItem_Group(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.GroupCollection)
                ElseIf TypeOf Sender Is Integration.Integration Then
                    Id = m_DataObject.SaveObjectItem_Integration(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.IntegrationCollection)
                ElseIf TypeOf Sender Is IntegrationResource Then
                    Id = m_DataObject.SaveObjectItem_IntegrationResource(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.IntegrationResourceCollection)
                ElseIf TypeOf Sender Is IntegrationParam Then
                    Id = m_DataObject.SaveObjectItem_IntegrationParam(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.IntegrationParamCollection)
                ElseIf TypeOf Sender Is IPAddressRange Then
                    Id = m_DataObject.SaveObjectItem_IPAddressRange(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.IPAddressRangeCollection)
                ElseIf TypeOf Sender Is ProjectLabel Then
                    Id = m_DataObject.SaveObjectItem_Label(Sender)
                ElseIf TypeOf Sender Is Monitor Then
                    Id = m_DataObject.SaveObjectItem_Monitor(Sender)
                ElseIf TypeOf Sender Is Overlay Then
                    Id = m_DataObject.SaveObjectItem_Overlay(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.OverlayCollection)
                ElseIf TypeOf Sender Is Page Then
                    ' Pages get CreatedDate and CreatedBy only when new (PageID 0). This also
                    ' covers the rendered pages saved from the document branch.
                    Dim objPage As Page = CType(Sender, Page)
                    If objPage.PageID = 0 Then
                        objPage.CreatedDate = Date.Now
                        objPage.CreatedBy = LoggedInUser.ID
                    End If
                    Id = m_DataObject.SaveObjectItem_Page(objPage)
                ElseIf TypeOf Sender Is Plugin Then
                    Id = m_DataObject.SaveObjectItem_Plugin(Sender)
                ElseIf TypeOf Sender Is ProcessRouteRevision Then
                    Id = m_DataObject.SaveObjectItem_ProcessRouteRevision(Sender)
                ElseIf TypeOf Sender Is Project Then
                    Id = m_DataObject.SaveObjectItem_Project(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.ProjectCollection)
                ElseIf TypeOf Sender Is Policy Then
                    Id = m_DataObject.SaveObjectItem_Policy(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.PolicyCollection)
                ElseIf TypeOf Sender Is PolicyRule Then
                    Id = m_DataObject.SaveObjectItem_PolicyRule(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.PolicyRuleCollection)
                ElseIf TypeOf Sender Is Record Then
                    Id = m_DataObject.SaveObjectItem_Record(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RecordCollection)
                ElseIf TypeOf Sender Is RecordNotification Then
                    Id = m_DataObject.SaveObjectItem_RecordNotification(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RecordNotificationCollection)
                ElseIf TypeOf Sender Is Reason Then
                    ' A Reason whose Name is blank or only whitespace is rejected before it
                    ' reaches the data layer.
                    Dim myRsn As Reason = CType(Sender, Reason)
                    If String.IsNullOrEmpty(myRsn.Name.Trim) Then
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Reason must have a valid name"), Me)
                    End If
                    Id = m_DataObject.SaveObjectItem_Reason(myRsn)
                    CacheTable_Clear(FBEnumerations.ObjectType.ReasonCollection)
                ElseIf TypeOf Sender Is Report Then
                    Id = m_DataObject.SaveObjectItem_Report(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportCollection)
                ElseIf TypeOf Sender Is ReportParm Then
                    Id = m_DataObject.SaveObjectItem_ReportParm(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportParmCollection)
                ElseIf TypeOf Sender Is ReportSort Then
                    Id = m_DataObject.SaveObjectItem_ReportSort(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.ReportSortCollection)
                ElseIf TypeOf Sender Is Request Then
                    Id = m_DataObject.SaveObjectItem_Request(Sender)
                    ' CBool(Id) is True for any non-zero ID. Request mail is therefore attempted
                    ' only when the data layer returned an ID, the connector is local and
                    ' SendRequestMail is set.
                    If CBool(Id) Then
                        If m_DataObject.Local Then
                            Dim theSender As Request = CType(Sender, Request)
                            If theSender.SendRequestMail Then
                                Dim theFil As File = Nothing
                                Try
                                    theFil = GetObjectItem(FBEnumerations.ObjectType.File, theSender.FileID)
                                Catch ex As Exception

                                End Try
                                If theFil IsNot Nothing Then
                                    Dim theUr As User = Nothing
                                    Try
                                        theUr = GetObjectItem(FBEnumerations.ObjectType.User, theSender.UserID)
                                    Catch ex As Exception

                                    End Try
                                    Dim theProj As Project = Nothing
                                    Try
                                        theProj = GetObjectItem(FBEnumerations.ObjectType.Project, theFil.ProjectID)
                                    Catch ex As Exception

                                    End Try
                                    If theProj IsNot Nothing Then
                                        Dim Emails As New List(Of String), strEmails As New List(Of String)
                                        ' Recipients are the project's FileRoomEmails plus the
                                        ' addresses of users currently holding a checkout on the
                                        ' file. FileRoomEmails is split on commas, with blank
                                        ' entries skipped and the rest lower-cased and
                                        ' de-duplicated. Lookup failures are swallowed, which
                                        ' leaves fewer recipients or none.
                                        If Not theProj.FileRoomEmails.Trim = String.Empty Then
                                            For Each strItem In theProj.FileRoomEmails.Split(","c)
                                                If Not strItem.Trim = String.Empty Then
                                                    If Not Emails.Contains(strItem.ToLower) Then
                                                        Emails.Add(strItem.ToLower)
                                                    End If
                                                End If
                                            Next
                                        End If
                                        theFil.Checkouts.Filter.CheckoutState = FBEnumerations.CheckoutState.CheckedOut
                                        Try
                                            theFil.Checkouts.Fill()
                                        Catch ex As Exception

                                        End Try
                                        If theFil.Checkouts.Count > 0 Then
                                            Dim Users As New UserCollection
                                            For Each c As Checkout In theFil.Checkouts
                                                Users.Filter.MultiIDs.Add(c.UserID)
                                            Next
                                            Try
                                                GetCollection(Users)
                                            Catch ex As Exception

                                            End Try
                                            ' Each checkout holder also becomes a "name (email)"
                                            ' line for the body, using Name when DisplayName is
                                            ' blank.
                                            Dim strUser As String = String.Empty
                                            For Each usr2 As User In Users
                                                If usr2.DisplayName.Trim = String.Empty Then
                                                    strUser = usr2.Name
                                                Else
                                                    strUser = usr2.DisplayName
                                                End If
                                                If Not usr2.Email.Trim = String.Empty Then
                                                    strUser &= " (" & usr2.Email & ")"
                                                End If
                                                strEmails.Add(strUser)
                                                If Not usr2.Email.Trim = String.Empty AndAlso
                                                    Not Emails.Contains(usr2.Email.ToLower) Then
                                                    Emails.Add(usr2.Email.ToLower)
                                                End If
                                            Next
                                        End If

                                        ' The requested formats are joined with commas in a fixed
                                        ' order: hard copy, digital, fax. For example, Digital and
                                        ' Fax alone give "digital, fax".
                                        Dim strBody As String = "The following file has been requested in the following format(s): "
                                        If theSender.HardCopy Then
                                            strBody &= " hard copy"
                                        End If
                                        If theSender.Digital Then
                                            If theSender.HardCopy Then strBody &= ", "
                                            strBody &= "digital"
                                        End If
                                        If theSender.Fax Then
                                            If theSender.HardCopy OrElse theSender.Digital Then strBody &= ", "
                                            strBody &= "fax"
                                        End If
                                        strBody &= ".  Please make arrangement to supply it to the requestor by the date listed below."
                                        strBody &= vbNewLine
                                        strBody &= vbNewLine
                                        If theUr IsNot Nothing Then
                                            strBody &= "Requested By : "
                                            If theUr.DisplayName.Trim = String.Empty Then
                                                strBody &= theUr.Name
                                            Else
                                                strBody &= theUr.DisplayName
                                            End If
                                            If Not theUr.Email.Trim = String.Empty Then
                                                strBody &= " ("
                                                strBody &= theUr.Email.Trim
                                                strBody &= ")"
                                            End If
                                            strBody &= vbNewLine
                                        End If
                                        If Not theSender.Reason.Trim = String.Empty Then
                                            strBody &= vbNewLine
                                            strBody &= "Reason : "
                                            strBody &= theSender.Reason.Trim
                                            strBody &= vbNewLine
                                        End If
                                        For Each strItem In strEmails
                                            strBody &= "Currently held by : "
                                            strBody &= strItem
                                        Next
                                        ' The due date is printed only when it differs from the
                                        ' 1/1/1990 unset value. It is written as month/day/year
                                        ' followed by the long time string.
                                        If theSender.DueDate <> CDate("1/1/1990") Then
                                            strBody &= vbNewLine
                                            strBody &= "Wanted by : "
                                            strBody &= theSender.DueDate.Month & "/" & theSender.DueDate.Day & "/" & theSender.DueDate.Year & " " & theSender.DueDate.ToLongTimeString
                                        End If
                                        strBody &= vbNewLine
                                        strBody &= vbNewLine
                                        strBody &= "Project: "
                                        strBody &= theProj.Name

                                        strBody &= vbNewLine
                                        strBody &= vbNewLine
                                        strBody &= "File Details"
                                        strBody &= vbNewLine
                                        strBody &= "=================="
                                        strBody &= vbNewLine
                                        If theFil.BoxID <> 0 Then
                                            Try
                                                Dim Bx As Box = DirectCast(GetObjectItem(FBEnumerations.ObjectType.Box, theFil.BoxID), Box)
                                                strBody &= "Box = "
                                                strBody &= Bx.Name
                                                strBody &= vbNewLine
                                            Catch ex As Exception

                                            End Try
                                        End If
                                        theProj.Fields.Fill()
                                        theProj.Fields.Sort("Order, Number")
                                        For Each fld As Field In theProj.Fields
                                            strBody &= fld.Name
                                            strBody &= " = "
                                            strBody &= theFil.Field(fld.Number)
                                            strBody &= vbNewLine
                                        Next
                                        strBody &= vbNewLine
                                        strBody &= "Pages Requested"
                                        strBody &= vbNewLine
                                        strBody &= "=================="
                                        strBody &= vbNewLine
                                        strBody &= theSender.Pages
                                        strBody &= vbNewLine
                                        Dim strUrl As String = m_DataObject.SourceUrl
                                        If Not (strUrl.ToUpper.Contains("HTTP://") Or strUrl.ToUpper.Contains("HTTPS://")) Then
                                            strUrl = Settings.GetPropertyValue("ServerURL")
                                        End If
                                        strBody &= vbNewLine
                                        strBody &= strUrl
                                        strBody &= "FileDetail.aspx?ProjectID="
                                        strBody &= theProj.ProjectID & "&FileID="
                                        strBody &= theFil.FileID
                                        strBody &= vbNewLine
                                        strBody &= vbNewLine
                                        ' Each address is mailed on its own, and a failed send is
                                        ' ignored so the others still go out and the request save
                                        ' stands.
                                        For Each strTo As String In Emails
                                            Try
                                                SendMail(strTo, DoNotReplyEmailAddress, "Request - " & theProj.Name & " - " & theFil.Field(theProj.KeyVisualField), strBody)
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf TypeOf Sender Is Route Then
                    Id = m_DataObject.SaveObjectItem_Route(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteCollection)
                ElseIf TypeOf Sender Is RoutedItem Then
                    Id = m_DataObject.SaveObjectItem_RoutedItem(Sender)
                ElseIf TypeOf Sender Is RouteStep Then
                    Id = m_DataObject.SaveObjectItem_RouteStep(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepCollection)
                ElseIf TypeOf Sender Is RouteStepChecklist Then
                    Id = m_DataObject.SaveObjectItem_RouteStepChecklist(Sender)
                ElseIf TypeOf Sender Is RouteStepTask Then
                    Id = m_DataObject.SaveObjectItem_RouteStepTask(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepTaskCollection)
                ElseIf TypeOf Sender Is Scope Then
                    Id = m_DataObject.SaveObjectItem_Scope(Sender)

                ElseIf TypeOf Sender Is SearchPortalAccessCode Then
                    Id = m_DataObject.SaveObjectItem_SearchPortalAccessCode(Sender)
                ElseIf TypeOf Sender Is SearchPortalField Then
                    Id = m_DataObject.SaveObjectItem_SearchPortalField(Sender)
                ElseIf TypeOf Sender Is SecurityHeader Then
                    Id = m_DataObject.SaveObjectItem_SecurityHeader(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.SecurityHeaderCollection)
                ElseIf TypeOf Sender Is Separator Then
                    Id = m_DataObject.SaveObjectItem_Separator(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.SeparatorCollection)
                ElseIf TypeOf Sender Is Server Then
                    Id = m_DataObject.SaveObjectItem_Server(Sender)
                ElseIf TypeOf Sender Is ServerGroup Then
                    Id = m_DataObject.SaveObjectItem_ServerGroup(Sender)
                ElseIf TypeOf Sender Is Setting Then
                    Id = m_DataObject.SaveObjectItem_Setting(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.SettingCollection)
                ElseIf TypeOf Sender Is Stamp Then
                    Id = m_DataObject.SaveObjectItem_Stamp(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.StampCollection)
                ElseIf TypeOf Sender Is User Then
                    Dim theusr As User = CType(Sender, User)
                    WireObject(theusr)
                    If m_DataObject.Local Then
                        ' For a new user on a local connector, when the PassChange setting is "1"
                        ' and PasswordExpires is not the 1/1/1990 unset value, the expiry is set
                        ' to one day ago through PasswordExpires_Int. A non-empty ThisTimeZone
                        ' setting sets TimeZone.
                        If theusr.UserID = 0 Then
                            If Not Settings.Filled Then Settings.Fill()
                            If Settings.GetPropertyValue("PassChange").Trim = "1" Then
                                If Not theusr.PasswordExpires = #1/1/1990# Then
                                    theusr.PasswordExpires_Int(DateAdd(DateInterval.Day, -1, Date.Now))
                                End If
                            End If
                            If Not String.IsNullOrEmpty(Settings.GetPropertyValue("ThisTimeZone")) Then
                                theusr.TimeZone = Convert.ToInt32(Settings.GetPropertyValue("ThisTimeZone"))
                            End If
                        End If
                    End If
                    Id = m_DataObject.SaveObjectItem_User(theusr)
                    ' m_PasswordModified is cleared only after the data layer has saved the user.
                    theusr.m_PasswordModified = False
                ElseIf TypeOf Sender Is Vendor Then
                    Id = m_DataObject.SaveObjectItem_Vendor(Sender)
                ElseIf TypeOf Sender Is VisualReport Then
                    Id = m_DataObject.SaveObjectItem_VisualReport(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.VisualReportCollection)
                ElseIf TypeOf Sender Is RouteStepFieldUpdate Then
                    Id = m_DataObject.SaveObjectItem_RouteStepFieldUpdate(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.RouteStepFieldUpdateCollection)
                ElseIf TypeOf Sender Is Widget Then
                    Id = m_DataObject.SaveObjectItem_Widget(Sender)
                ElseIf TypeOf Sender Is Word Then
                    Id = m_DataObject.SaveObjectItem_Word(Sender)
                ElseIf TypeOf Sender Is ScheduledJob Then
                    Id = m_DataObject.SaveObjectItem_ScheduledJob(Sender)
                ElseIf TypeOf Sender Is ScheduledJobExec Then
                    Id = m_DataObject.SaveObjectItem_ScheduledJobExec(Sender)
                ElseIf TypeOf Sender Is Template Then
                    Id = m_DataObject.SaveObjectItem_Template(Sender)
                ElseIf TypeOf Sender Is UserGridSetting Then
                    Id = m_DataObject.SaveObjectItem_UserGridSetting(Sender)
                ElseIf TypeOf Sender Is UserSetting Then
                    Id = m_DataObject.SaveObjectItem_UserSetting(Sender)
                ElseIf TypeOf Sender Is FBSamlConfiguration Then
                    Id = m_DataObject.SaveObjectItem_FBSamlConfiguration(Sender)
                    CacheTable_Clear(FBEnumerations.ObjectType.FBSamlConfigurationCollection)
                Else
                    ' Any type not listed above is refused. The outer Catch turns this FBException
                    ' into a Data_Commit_Error wrapper.
                    Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Type_Not_Assigned, New Exception("Type not assigned"), Me)
                End If
            Catch ex As NonLoggableException
                ' A NonLoggableException passes through unchanged with its original stack,
                ' skipping the wrapping below.
                Throw
            Catch ex As Exception
                ' Every other exception, including FBExceptions raised in the branches above, is
                ' wrapped in a new FBException with the original kept as the inner exception. The
                ' exact messages "Could not save File[1]" and "Could not save File[2]" map to
                ' CouldNotSave_File_FileSecurity, and anything else maps to Data_Commit_Error.
                Dim msg As String = ex.Message
                If msg = "Could not save File[1]" Then
                    Throw New FBException(FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity, ex, Me)
                ElseIf msg = "Could not save File[2]" Then
                    Throw New FBException(FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity, ex, Me)
                Else
                    Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
                End If
            Finally
                ' The connection is closed only by the call that opened it, so nested saves on a
                ' shared connection do not close it under their caller.
                If DidOpen Then
                    m_DataObject.CloseConnection()
                End If
            End Try
            Dim objevent2 As New FBEventArgs.OpEventArgs
            objevent2.IsLocal = m_DataObject.Local
            objevent2.Message = String.Empty
            ' Sender.ID receives Id even when a branch replaced its working object with a
            ' reloaded, merged or promoted document or file. The caller's object therefore ends
            ' with the stored ID. The after-save event fires only when no exception escaped.
            Sender.ID = Id
            RaiseEvent FBEvent_After_Save_Object(Me, Sender, objevent2)
            Dim l(0) As Long
            l(0) = Sender.ID
            Try
                ' The activity audit is written only for local connectors. Any failure in it is
                ' ignored, so logging cannot turn a completed save into an error.
                If m_DataObject.Local Then
                    LogActivityAudit(l, log.ObjectType, log.UserID, Now, log.ActivityType, String.Empty)

                End If
            Catch ex As Exception

            End Try
            Return Id
        End Function

#End Region


    End Class
End Namespace
