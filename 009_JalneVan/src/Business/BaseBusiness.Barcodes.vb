Imports System.Globalization
Imports System.Threading
Imports JalneVan.Data

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements ILog, IDisposable

    ''' <summary>
    ''' Parses the bar codes based on the current document.  This routine looks for JalneVan standard barcodes and populates a file
    ''' based on the values found.  If your barcode standards are different, you can use the FBEvent_Before_Barcode and 
    ''' FBEvent_After_Barcode events to add your custom parsing logic.  
    ''' </summary>
    ''' <param name="InDocument">Batch Document being processed by the CAR.</param>
    ''' <param name="InProject">Project associated with the current Batch being CAR'ed</param>
    ''' <param name="OutFile">Populated File</param>
    ''' <param name="OutDocument">Populated Document</param>
    ''' <returns>The type of barcode found</returns>
    ''' <remarks>
    ''' Throws the following FBEnumerations.ErrorCodes:
    ''' <list type="bullet">
    ''' <item>ErrorCodes.Error_None</item>
    ''' </list>
    ''' </remarks>
    Public Function ParseBarcodes(InDocument As Document, InProject As Project, ByRef OutFile As File, ByRef OutDocument As Document) As FBEnumerations.Barcodes.BarcodeType
        ' A handler that sets Cancel makes the method return No_Barcode_Found without reading the
        ' image. Handled returns the handler's BarcodeType and skips both the built-in parsing and
        ' the after event.
        Dim bea As New FBEventArgs.BarcodeEventArgs
        bea.Cancel = False
        bea.Handled = False
        bea.InDocument = InDocument
        bea.InProject = InProject
        bea.OutDocument = OutDocument
        bea.OutFile = OutFile
        RaiseEvent FBEvent_Before_Barcode(bea)

        'No_Barcode_Found = 0
        'StandardFile = 1
        'StandardSeparator = 2
        'StandardDivider = 3
        'CombinedFileSepDiv = 4
        'KeyValueFile = 5
        'KeyValuePlusDocInfo = 6
        'FileID_DocID_Sep_Div = 7
        'EFormDocID = 8
        'Invalid = -1

        If bea.Cancel Then
            Return FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found
        ElseIf bea.Handled Then
            Return bea.BarcodeType
        Else

            ' If the reader finds no barcodes, the loop never runs and the result stays
            ' No_Barcode_Found.
            Dim ptrType As FBEnumerations.Barcodes.BarcodeType = FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found
            Dim i As Int32 = 0
            Dim rdr As New Barcode.Reader_39
            Try
                rdr.Key = "<BARCODE_READER_KEY>"
                rdr.BitMap = InDocument.GetBITMAP
                rdr.ClearZones()
                rdr.ReadBarcodes()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try

            ' These flags record which marker barcode was seen last, and the next unrecognised
            ' barcode is read according to it. The result depends on the order the reader returns
            ' barcodes in.
            Dim FileMode As Boolean = False
            Dim SeparatorMode As Boolean = False
            Dim DividerMode As Boolean = False
            'loop thru barcodes and setup output data
            For Each brcd As Barcode.BarcodeInfo In rdr.Barcodes
                Dim bcText As String = brcd.Text.ToUpper.Trim

                'File Barcode (first barcode)
                If bcText = "00F00" Then
                    If ptrType = FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.StandardFile
                    ElseIf ptrType = FBEnumerations.Barcodes.BarcodeType.StandardDivider Or ptrType = FBEnumerations.Barcodes.BarcodeType.StandardSeparator Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.CombinedFileSepDiv
                    End If
                    FileMode = True
                    SeparatorMode = False
                    DividerMode = False

                ElseIf bcText = "00S00" Then 'Separator Barcode
                    If ptrType = FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.StandardSeparator
                    ElseIf ptrType = FBEnumerations.Barcodes.BarcodeType.StandardFile Or ptrType = FBEnumerations.Barcodes.BarcodeType.StandardDivider Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.CombinedFileSepDiv
                    End If
                    FileMode = False
                    SeparatorMode = True
                    DividerMode = False

                ElseIf bcText = "00D00" Then 'Divider Barcode
                    If ptrType = FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.StandardDivider
                    ElseIf ptrType = FBEnumerations.Barcodes.BarcodeType.StandardFile Or ptrType = FBEnumerations.Barcodes.BarcodeType.StandardSeparator Then
                        ptrType = FBEnumerations.Barcodes.BarcodeType.CombinedFileSepDiv
                    End If
                    FileMode = False
                    SeparatorMode = False
                    DividerMode = True

                Else
                    ' EF barcodes split on X into file ID and document ID. Example: "EF123X456"
                    ' gives file ID 123 and document ID 456. A second X gives three parts and
                    ' throws. Every "EF" in the first part is removed, not only the prefix. This
                    ' type overrides whatever was found before, and the loop ends so later
                    ' barcodes are ignored.
                    If bcText.StartsWith("EF") And bcText.Contains("X") Then 'Form ID Barcode EF<<FILEID>>X<<DOCID>>
                        ptrType = FBEnumerations.Barcodes.BarcodeType.EFormDocID
                        If OutFile Is Nothing Then OutFile = New File
                        If OutDocument Is Nothing Then OutDocument = New Document
                        Dim vals = bcText.Split("X"c)
                        If vals.Length = 2 Then
                            Try
                                OutFile.ID = CLng(vals(0).Replace("EF", String.Empty))
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                            End Try

                            Try
                                OutDocument.ID = CLng(vals(1))
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                            End Try
                        Else
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Invalid DocumentID barcode.  Assumed Form DocID barcode of format EF<<FILEID>>X<<DOCID>>"), Me)
                        End If

                        Exit For 'Form will not have other barcodes
                    ElseIf bcText.StartsWith("FILEID:") Then 'File \Separator Barcode
                        ptrType = FBEnumerations.Barcodes.BarcodeType.FileID_DocID_Sep_Div
                        FileMode = False
                        SeparatorMode = False
                        DividerMode = False
                        If OutFile Is Nothing Then OutFile = New File
                        Try
                            OutFile.ID = CLng(bcText.Replace("FILEID:", String.Empty))
                        Catch ex As Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                        End Try
                    ElseIf bcText.StartsWith("DOCID:") Then 'File \Separator Barcode
                        ptrType = FBEnumerations.Barcodes.BarcodeType.FileID_DocID_Sep_Div
                        FileMode = False
                        SeparatorMode = False
                        DividerMode = False
                        If OutDocument Is Nothing Then OutDocument = New Document
                        Try
                            OutDocument.ID = CLng(bcText.Replace("DOCID:", String.Empty))
                        Catch ex As Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                        End Try
                    ElseIf bcText.StartsWith("SEP:") Then 'File \Separator Barcode
                        ptrType = FBEnumerations.Barcodes.BarcodeType.FileID_DocID_Sep_Div
                        FileMode = False
                        SeparatorMode = False
                        DividerMode = False
                        If OutDocument Is Nothing Then OutDocument = New Document
                        Try
                            OutDocument.Separator = bcText.Replace("SEP:", String.Empty).ToUpper
                        Catch ex As Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                        End Try
                    ElseIf bcText.StartsWith("DIV:") Then 'File \Separator Barcode
                        ptrType = FBEnumerations.Barcodes.BarcodeType.FileID_DocID_Sep_Div
                        FileMode = False
                        SeparatorMode = False
                        DividerMode = False
                        If OutDocument Is Nothing Then OutDocument = New Document
                        Try
                            OutDocument.Divider = bcText.Replace("DIV:", String.Empty).ToUpper
                        Catch ex As Exception
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                        End Try
                    Else
                        'Key value Barcode
                        If FileMode Then
                            SeparatorMode = False
                            DividerMode = False
                            If OutFile Is Nothing Then OutFile = New File
                            i += 1
                            OutFile.Field(i) = brcd.Text
                        ElseIf SeparatorMode Then
                            FileMode = False
                            SeparatorMode = False
                            DividerMode = False
                            If OutDocument Is Nothing Then OutDocument = New Document
                            OutDocument.Separator = bcText
                        ElseIf DividerMode Then
                            FileMode = False
                            SeparatorMode = False
                            DividerMode = False
                            If OutDocument Is Nothing Then OutDocument = New Document
                            OutDocument.Divider = bcText
                        Else 'No FileID_Sep barcodes for document; assume intent to populate keyvalue from bar
                            ' With no marker mode active, the total number of barcodes on the page
                            ' decides the layout, by position in rdr.Barcodes rather than by the
                            ' current loop item. Three barcodes are key value, separator and
                            ' divider. Two are key value plus a separator if the project enables
                            ' separators, otherwise a divider. One is the key value alone.
                            If rdr.Barcodes.Count = 3 Then 'Key value bar and separator
                                ptrType = FBEnumerations.Barcodes.BarcodeType.KeyValuePlusDocInfo
                                If InProject IsNot Nothing Then
                                    'load project key fields
                                    If Not InProject.Fields.Filled Then InProject.Fields.Fill()
                                    If OutFile Is Nothing Then OutFile = New File
                                    ' The key value keeps the reader's raw text, while separator
                                    ' and divider values are trimmed and upper-cased.
                                    OutFile.Field(InProject.KeyField) = rdr.Barcodes(0).Text
                                    If OutDocument Is Nothing Then OutDocument = New Document
                                    OutDocument.Separator = rdr.Barcodes(1).Text.ToUpper.Trim
                                    OutDocument.Divider = rdr.Barcodes(2).Text.ToUpper.Trim
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Key value bar barcode required but Project is not valid"), Me)
                                End If
                                Exit For
                            ElseIf rdr.Barcodes.Count = 2 Then 'Key value bar and separator\Divdier
                                ptrType = FBEnumerations.Barcodes.BarcodeType.KeyValuePlusDocInfo
                                If InProject IsNot Nothing Then
                                    If Not InProject.Fields.Filled Then InProject.Fields.Fill()
                                    If OutFile Is Nothing Then OutFile = New File
                                    OutFile.Field(InProject.KeyField) = rdr.Barcodes(0).Text
                                    If OutDocument Is Nothing Then OutDocument = New Document
                                    If InProject.EnableSeparators Then
                                        OutDocument.Separator = rdr.Barcodes(1).Text.ToUpper.Trim
                                    Else
                                        OutDocument.Divider = rdr.Barcodes(1).Text.ToUpper.Trim
                                    End If

                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Key value bar barcode required but Project is not valid"), Me)
                                End If
                                Exit For
                            ElseIf rdr.Barcodes.Count = 1 Then
                                ptrType = FBEnumerations.Barcodes.BarcodeType.KeyValueFile
                                If InProject IsNot Nothing Then
                                    'load project key fields
                                    If Not InProject.Fields.Filled Then InProject.Fields.Fill()
                                    If OutFile Is Nothing Then OutFile = New File
                                    OutFile.Field(InProject.KeyField) = rdr.Barcodes(0).Text
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Key value bar barcode required but Project is not valid"), Me)
                                End If
                                Exit For
                            Else
                                ' Any other count marks the page Invalid but keeps looping. A
                                ' later FILEID:, DOCID:, SEP:, DIV: or EF barcode can still
                                ' replace the type.
                                ptrType = FBEnumerations.Barcodes.BarcodeType.Invalid
                            End If
                        End If
                    End If
                End If
            Next

            ' The after event gets new arguments. Cancel here returns No_Barcode_Found even though
            ' OutFile and OutDocument have already been filled.
            Dim ace As New FBEventArgs.BarcodeEventArgs
            ace.Cancel = False
            ace.Handled = False
            ace.InDocument = InDocument
            ace.InProject = InProject
            ace.OutDocument = OutDocument
            ace.OutFile = OutFile
            RaiseEvent FBEvent_After_Barcode(ace)

            If ace.Cancel Then
                Return FBEnumerations.Barcodes.BarcodeType.No_Barcode_Found
            ElseIf ace.Handled Then
                Return ace.BarcodeType
            Else
                Return ptrType
            End If
        End If
    End Function

    ''' <summary>
    ''' Allows custom events to handled through the business object event system.
    ''' </summary>
    ''' <param name="Code">Type of event (1 = Barcode Eval, 2=Index Popoulation)</param>
    ''' <param name="Obj">Object passed into custom event</param>
    ''' <param name="RetObj">Object to returned from event</param>
    ''' <returns>RetObj</returns>
    Public Function CustomEvent(Code As Int32, Obj As Object, RetObj As Object) As Object
        RaiseEvent FBEvent_Custom(Code, Me, Obj, RetObj)
        Return RetObj
    End Function
    ''' <summary>
    ''' Applies the passed Liciense information to the system.
    ''' </summary>
    ''' <param name="LicenseCode">License Code obtained from the survey and license automation website.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>
    ''' Throws the following FBEnumerations.ErrorCodes:
    ''' <list type="bullet">
    ''' <item>ErrorCodes.Error_None</item>
    ''' </list>
    ''' </remarks>
    Public Function ApplyLicense(LicenseCode As String) As Boolean
        Try
            ' A Nothing code throws here. The catch block clears the stored licence and rethrows.
            LicenseCode = LicenseCode.Trim
            ' A code must contain exactly one "$$FBL$$" marker. Part 0 is the Base64 signature and
            ' part 1 is the Base64 encrypted payload. With no marker or with more than one, the
            ' method returns False before anything is stored.
            Dim info As String() = Split(LicenseCode, "$$FBL$$")
            If info.Length <> 2 Then Return False
            Dim DecryptedLicense As String
            Dim td As New Encryption.TripleDES
            td.IV = "<LICENSE_IV>"
            td.Key = "<LICENSE_KEY>"  '192 Bit
            Try
                ' Decryption runs before the signature check. A payload that is not valid Base64
                ' or does not decrypt returns False here, and the stored licence setting is left
                ' as it was.
                DecryptedLicense = td.DecryptString(System.Convert.FromBase64String(info(1)))
            Catch e As Exception
                Return False
            End Try

            ' Verify a signature against a SHA-1 hash using PKCS#1.
            Dim rsaEncrypt As New System.Security.Cryptography.RSACryptoServiceProvider()
            rsaEncrypt.FromXmlString("<RSAKeyValue><Modulus>3OI7GJ16s7vE7zNH402REkzRUTlw3PmUhEuOw6U8XpbcPO3Gelvmo2Dqz9F5bXyADD7fgxuJsPgn1ZIgmK075CX6at4LeKQmF+WHpeSdyjksNp1dV2LgitiYSKgCEj2iLYg/XoaDVXJdrKTebMJeOkDAKyqZDPUWp+GUbpPXO00=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>")
            Dim FormatterEnc As New System.Security.Cryptography.RSAPKCS1SignatureDeformatter(rsaEncrypt)
            FormatterEnc.SetHashAlgorithm("SHA1")

            Dim SHhash As New System.Security.Cryptography.SHA1Managed
            ' The signature covers the SHA-1 hash of the UTF-8 bytes of the Base64 payload text as
            ' it appears in the code, not the decrypted licence. The payload must reach this line
            ' unchanged, because any re-encoding or whitespace change inside it fails
            ' verification.
            Dim chkData As Byte() = SHhash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(info(1)))
            Dim sig As Byte() = System.Convert.FromBase64String(info(0))
            If FormatterEnc.VerifySignature(chkData, sig) = False Then
                Settings.SetPropertyValue("License", String.Empty)
                Return False
            End If

            Dim SQLDatabase As String = String.Empty
            Dim SQLInstance As String = String.Empty
            SQLDatabaseAndInstance(SQLDatabase, SQLInstance)

            ' The code is stored before LoadLicense runs. Every rejection after this point,
            ' including the catch block, sets the setting back to empty so a refused code does not
            ' stay in place.
            Settings.SetPropertyValue("License", LicenseCode)

            If LoadLicense() = False Then
                Settings.SetPropertyValue("License", String.Empty)
                Return False
            End If

            ' The licence is bound to one database name and one instance. Both must equal the
            ' values found for the current connection, or the code is rejected and cleared.
            If LicenseInfo("DBName") <> SQLDatabase Then
                Settings.SetPropertyValue("License", String.Empty)
                Return False
            End If

            If LicenseInfo("Instance") <> SQLInstance Then
                Settings.SetPropertyValue("License", String.Empty)
                Return False
            End If

            'If there are more users in the system than licensed, dont let the change apply
            If LicenseMaxUsers > 0 AndAlso String.IsNullOrEmpty(ConcurrentLicenseMachineName) Then
                ' A non-numeric "Users" value throws here. The catch block then clears the stored
                ' licence and rethrows.
                Dim AllowedUsers As Int32 = Convert.ToInt32(LicenseInfo("Users"))
                Dim ActUsers As Int32 = 0
                ' The count comes from the SQL back end or from active users on the web back end.
                ' Any other data object leaves ActUsers at 0, so the limit check passes.
                If TypeOf m_DataObject Is JalneVan.Data.SQL Then
                    If Not m_DataObject.IsOpen Then m_DataObject.OpenConnection()
                    ActUsers = CType(m_DataObject, JalneVan.Data.SQL).GetUsersCount
                    m_DataObject.CloseConnection()
                ElseIf TypeOf m_DataObject Is JalneVan.Data.Web Then
                    Users.Fill()
                    ActUsers = CType(Users.CountActive, Int32)
                End If
                If AllowedUsers < ActUsers Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Settings_String38), Me)
                End If
            End If

            Return True
        Catch ex As Exception
            ' On any failure the connection is closed if it was left open, for example when
            ' GetUsersCount throws. The licence setting is then cleared before the exception is
            ' passed on.
            If m_DataObject.IsOpen = True Then
                m_DataObject.CloseConnection()
            End If
            Settings.SetPropertyValue("License", String.Empty)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Validates that all pending automation tasks in the database are paid for on a per task basis via the current license
    ''' </summary>
    ''' <param name="business">Current business object reference</param>
    ''' <returns>Boolean</returns>
    Public Function ValidateAutomationEventsBasedOnLicense(business As Standard) As Boolean

        'This routine is geared to check for tasks that are pending that have been purchased outside of 
        'the current subscription.  You can get yourself in an uncommon situation (subscription expires or downgraded,
        'tasks purchased while subsciption is active, and then subscription is roll back up), where the task
        'will be voided out for no good reason even though they have the cash to cover the thought process is
        'that the subscription calculation should insure that no tasks are ever in question in this regard
        'We'll leave this routine in place for any unforeseen empty circumstance

        Dim automationEventsAndPrices As New AutomationEventCollection
        business.WireCollection(automationEventsAndPrices)
        automationEventsAndPrices.Filter.Status = FBEnumerations.AutomationEventStatus.Pending
        automationEventsAndPrices.Fill()

        If automationEventsAndPrices.Count > 0 Then
            ' The pending tasks are copied to a List so RemoveAll can drop items without changing
            ' the filled collection.
            Dim events = New List(Of AutomationEvent)
            For Each eventProduct As AutomationEvent In automationEventsAndPrices
                events.Add(eventProduct)
            Next

            Dim upgradeOrDowngrade = New List(Of Integer) From {17, 18} ' Downgarde & Upgrade
            ' The lists overlap. Types 11, 5 and 13 are in all three, 6 is in the workflow and
            ' automation-only lists, and 16, 19 and 3 are in the workflow and standard lists.
            ' Which tasks a rule cancels therefore depends on these overlaps.
            Dim standardAutomationEvents = New List(Of Integer) From {11, 7, 12, 5, 14, 15, 16, 13, 19, 3} 'Export to Email, Export to File Share, Export to FTP, Inbound Indexing, Import to Sharepoint, Rename File, Repair Invalid FileTypes, Split by Page, Suspend File, Unsuspend File
            Dim workFlowAutomationEvents = New List(Of Integer) From {11, 5, 6, 13, 16, 19, 3} 'Export to Email, Inbound Indexing, Inbound Scripting, Split by Page, Repair Invalid FileTypes, Suspend File, Unsuspend File
            Dim automationOnlyAutomationEvents = New List(Of Integer) From {11, 5, 6, 13} 'Export to Email, Inbound Indexing, Inbound Scripting, Split by Page

            ' When an upgrade or downgrade task is pending and the passed business object has no
            ' automation licence, every pending task in the standard list is cancelled. The
            ' upgrade and downgrade tasks themselves are only dropped from the local list, not
            ' cancelled, so the rules below ignore them.
            Dim upDowngradeItems = events.Where(Function(ev) upgradeOrDowngrade.Contains(ev.TypeCD))
            If upDowngradeItems.Count > 0 Then
                If business.LicenseAutomation = False Then
                    For Each e In events.Where(Function(ev) standardAutomationEvents.Contains(ev.TypeCD)).ToList
                        e.Status = FBEnumerations.AutomationEventStatus.Cancelled
                        e.Save()
                    Next
                End If
                events.RemoveAll(Function(ev) upgradeOrDowngrade.Contains(ev.TypeCD))
            End If

            If business.LicenseAutomation Then
                'In Automation mode, look for items that are in the queue beyond the types that were included in the base license.
                'We'll continue to let those run until completion
                'Our main concern is with users with subscriptions set to Standard/Desktop mode that have purchased automation events and now want to downgrade
                'to a lower level subscription.  We will have to cancel all of those tasks.
                Dim workFlowItems = events.Where(Function(ev) workFlowAutomationEvents.Contains(ev.TypeCD))
                ' Under an automation licence, one pending workflow-list task is enough to cancel
                ' every pending task in the standard or automation-only lists. Every workflow-list
                ' type is also in one of those lists, so the triggering tasks are cancelled too.
                ' Types in no list are never touched.
                If workFlowItems.Count > 0 Then
                    For Each e In events.Where(Function(ev) standardAutomationEvents.Contains(ev.TypeCD) OrElse automationOnlyAutomationEvents.Contains(ev.TypeCD)).ToList
                        e.Status = FBEnumerations.AutomationEventStatus.Cancelled
                        e.Save()
                    Next

                End If
            ElseIf business.LicenseWorkFlow Then
                'In WorkFlow mode, look for items that are in the queue beyond the types that are included in the Automatic workflow mode.
                'If a licensee is downgraded from the Big box (standard) mode to Automatic shareware, cancel the offending tasks.

                Dim automationItems = events.Where(Function(ev) automationOnlyAutomationEvents.Contains(ev.TypeCD) OrElse standardAutomationEvents.Contains(ev.TypeCD))
                If automationItems.Count > 0 Then
                    For Each e In events.Where(Function(ev) automationOnlyAutomationEvents.Contains(ev.TypeCD) OrElse standardAutomationEvents.Contains(ev.TypeCD)).ToList
                        e.Status = FBEnumerations.AutomationEventStatus.Cancelled
                        e.Save()
                    Next

                End If
            Else
                'No license.  Cancel everything
                Dim automationItems = events.Where(Function(ev) workFlowAutomationEvents.Contains(ev.TypeCD) OrElse automationOnlyAutomationEvents.Contains(ev.TypeCD) OrElse standardAutomationEvents.Contains(ev.TypeCD))
                If automationItems.Count > 0 Then
                    For Each e In events.Where(Function(ev) workFlowAutomationEvents.Contains(ev.TypeCD) OrElse automationOnlyAutomationEvents.Contains(ev.TypeCD) OrElse standardAutomationEvents.Contains(ev.TypeCD)).ToList
                        e.Status = FBEnumerations.AutomationEventStatus.Cancelled
                        e.Save()
                    Next

                End If
            End If

        End If

        ' The only return value is True. Failures from Fill or Save surface as exceptions.
        Return True
    End Function
    ''' <summary>
    ''' Converts a non DB standard date to a DB standard date.
    ''' </summary>
    ''' <param name="inValue">Format of Non DB standard date.</param>
    ''' <param name="returnTime">Not used.</param>
    ''' <param name="conversionformat">Format used for the returned date.</param>
    ''' <returns>DB standard date representation of inValue.</returns>
    Public Function ConvertToDBDate(inValue As String, returnTime As Boolean, conversionformat As String) As String
        Dim dateValue As Date
        Dim dbCulture = FBFunctions.GetDatabaseCulture(CType(Me, Standard))
        ' The thread's UI culture is tried first, and the database culture only for text the UI
        ' culture rejects. An ambiguous day/month string is therefore read in the UI culture's
        ' order.
        If Date.TryParse(inValue, Threading.Thread.CurrentThread.CurrentUICulture, Globalization.DateTimeStyles.None, dateValue) = False Then
            ' If both parses fail, dateValue stays at Date.MinValue and that value is formatted
            ' and returned instead of raising an error.
            Date.TryParse(inValue, dbCulture, Globalization.DateTimeStyles.None, dateValue)
        End If
        Return dateValue.ToString(conversionformat, dbCulture)
    End Function

    Public Function ConvertToDBDate(inValue As String, returnTime As Boolean) As String
        Dim dateValue As Date
        Dim dbCulture = FBFunctions.GetDatabaseCulture(CType(Me, Standard))
        If Date.TryParse(inValue, Threading.Thread.CurrentThread.CurrentUICulture, Globalization.DateTimeStyles.None, dateValue) = False Then
            Date.TryParse(inValue, dbCulture, Globalization.DateTimeStyles.None, dateValue)
        End If
        ' "G" writes both date and time in the database culture's general pattern.
        Return dateValue.ToString("G", dbCulture)
    End Function

    ''' <summary>
    ''' Converts a non DB standard date to a DB standard date.
    ''' </summary>
    ''' <param name="inValue">Format of Non DB standard date.</param>
    ''' <returns>DB standard date representation of inValue.</returns>
    Public Function ConvertToDBDate(inValue As String) As String
        Dim dateValue As Date
        Dim dbCulture = FBFunctions.GetDatabaseCulture(CType(Me, Standard))
        Dim TryCultureParse As Boolean

        If Date.TryParse(inValue, Threading.Thread.CurrentThread.CurrentUICulture, Globalization.DateTimeStyles.None, dateValue) = False Then
            TryCultureParse = Date.TryParse(inValue, dbCulture, Globalization.DateTimeStyles.None, dateValue)
        Else
            TryCultureParse = True
        End If

        ' Years outside 1753 to 9999 are rejected. Date.MinValue is exempt only when the current
        ' culture renders it containing "1/1/0001". Under cultures that pad the day and month, a
        ' year-one value raises "Date out of range" instead.
        If TryCultureParse = True AndAlso dateValue.ToString.Contains("1/1/0001") = False AndAlso (dateValue.Year < 1753 OrElse dateValue.Year > 9999) Then
            Throw New Exception("Date out of range")
        ElseIf TryCultureParse = False Then
            Throw New Exception(inValue + " is not a valid date")
        End If

        ' "d" keeps only the short date, so any time part of the input is dropped.
        Return dateValue.ToString("d", dbCulture)
    End Function

    ''' <summary>
    ''' Converts a non DB standard date to a DB standard date including time.
    ''' </summary>
    ''' <param name="inValue">Value to be used to obtain date value.</param>
    ''' <param name="MaskValue">Format of Non DB standard date.</param>
    ''' <returns>DB standard date representation of inValue including time.</returns>
    Public Function ConvertToDBDate(inValue As String, MaskValue As String) As Date

        Dim dateValue As Date
        Dim retValue As New Date
        ' An unknown MaskValue throws KeyNotFoundException from the dictionary indexer.
        Dim MaskFormat = MaskFormatList(MaskValue)

        ' The first culture, in enumeration order, whose short date pattern equals the mask format
        ' exactly is used. When none match, the installed UI culture is used.
        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InstalledUICulture
        Dim cs As Globalization.CultureInfo() = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
        For Each c As Globalization.CultureInfo In cs
            If c.DateTimeFormat.ShortDatePattern.ToString.Equals(MaskFormat) Then
                ci = c
                Exit For
            End If
        Next
        If Date.TryParse(inValue, ci, Globalization.DateTimeStyles.None, dateValue) Then
            retValue = dateValue
            Date.TryParse(retValue, Threading.Thread.CurrentThread.CurrentCulture, Globalization.DateTimeStyles.None, retValue)
            Return retValue
        Else
            ' Input that does not parse returns a default Date (Date.MinValue) instead of
            ' throwing.
            Return retValue
        End If
    End Function

    Public Function GetSumRelatedFileField(fileID As Int64, fieldID As Int64) As String
        Return m_DataObject.GetSumRelatedFileField(fileID, fieldID)
    End Function
    ''' <summary>
    ''' Gets a web service representation of the specified routing object.
    ''' </summary>
    ''' <param name="ObjType">Type of routing object to be returned.</param>
    ''' <param name="Obj">Object containing an instance of the type specified from ObjType.</param>
    ''' <returns>Byte Array</returns>
    Public Function WebService_GetObjectItem(ObjType As Integer, ByRef Obj As Object) As Byte()
        ' ObjType must match Obj's runtime type, or CType throws InvalidCastException. An unlisted
        ' ObjType returns Nothing.
        Select Case ObjType
            Case FBEnumerations.ObjectType.Annotation
                Return CType(Obj, Annotation).Serialize
            Case FBEnumerations.ObjectType.ExternalDocument
                Return CType(Obj, ExternalDocument).Serialize
            Case FBEnumerations.ObjectType.Archive
                Return CType(Obj, Archive).Serialize
            Case FBEnumerations.ObjectType.Audit
                Return CType(Obj, Audit).Serialize
            Case FBEnumerations.ObjectType.AutomationEvent
                Return CType(Obj, AutomationEvent).Serialize
            Case FBEnumerations.ObjectType.Batch
                Return CType(Obj, Batch).Serialize
            Case FBEnumerations.ObjectType.Box
                Return CType(Obj, Box).Serialize
            Case FBEnumerations.ObjectType.CAR
                Return CType(Obj, CAR).Serialize
            Case FBEnumerations.ObjectType.ChecklistItem
                Return CType(Obj, ChecklistItem).Serialize
            Case FBEnumerations.ObjectType.CheckOut
                Return CType(Obj, Checkout).Serialize
            Case FBEnumerations.ObjectType.Dashboard
                Return CType(Obj, Dashboard).Serialize
            Case FBEnumerations.ObjectType.Divider
                Return CType(Obj, Divider).Serialize
            Case FBEnumerations.ObjectType.DocLocation
                Return CType(Obj, DocLocation).Serialize
            Case FBEnumerations.ObjectType.Document
                Return CType(Obj, Document).Serialize
            Case FBEnumerations.ObjectType.SubDivider
                Return CType(Obj, SubDivider).Serialize
            Case FBEnumerations.ObjectType.DocumentComment
                Return CType(Obj, DocumentComment).Serialize
            Case FBEnumerations.ObjectType.DocumentRel
                Return CType(Obj, DocumentRel).Serialize
            Case FBEnumerations.ObjectType.DocumentSec
                Return CType(Obj, DocumentSec).Serialize
            Case FBEnumerations.ObjectType.DocumentSig
                Return CType(Obj, DocumentSig).Serialize
            Case FBEnumerations.ObjectType.Eform
                Return CType(Obj, Eform).Serialize
            Case FBEnumerations.ObjectType.EformData
                Return CType(Obj, EformData).Serialize
            Case FBEnumerations.ObjectType.EformDetail
                Return CType(Obj, EformDetail).Serialize
            Case FBEnumerations.ObjectType.EformProcess
                Return CType(Obj, EformProcess).Serialize
            Case FBEnumerations.ObjectType.EformProcessStep
                Return CType(Obj, EformProcessStep).Serialize
            Case FBEnumerations.ObjectType.ExtendedProperty
                Return CType(Obj, ExtendedProperty).Serialize
            Case FBEnumerations.ObjectType.ExtraData
                Return CType(Obj, ExtraData).Serialize
            Case FBEnumerations.ObjectType.Field
                Return CType(Obj, Field).Serialize
            Case FBEnumerations.ObjectType.FieldSecurity
                Return CType(Obj, FieldSecurity).Serialize
            Case FBEnumerations.ObjectType.File
                Return CType(Obj, File).Serialize
            ' FileDef is serialized through the ChecklistDef class.
            Case FBEnumerations.ObjectType.CheckListDef
                Return CType(Obj, ChecklistDef).Serialize
            Case FBEnumerations.ObjectType.FileLabel
                Return CType(Obj, FileLabel).Serialize
            Case FBEnumerations.ObjectType.FileComment
                Return CType(Obj, FileComment).Serialize
            Case FBEnumerations.ObjectType.FileRelation
                Return CType(Obj, FileRelation).Serialize
            Case FBEnumerations.ObjectType.FileSecurity
                Return CType(Obj, FileSecurity).Serialize
            Case FBEnumerations.ObjectType.Group
                Return CType(Obj, Group).Serialize
            Case FBEnumerations.ObjectType.Label
                Return CType(Obj, ProjectLabel).Serialize
            Case FBEnumerations.ObjectType.Monitor
                Return CType(Obj, Monitor).Serialize
            Case FBEnumerations.ObjectType.Overlay
                Return CType(Obj, Overlay).Serialize
            Case FBEnumerations.ObjectType.Page
                Return CType(Obj, Page).Serialize
            Case FBEnumerations.ObjectType.Plugin
                Return CType(Obj, Plugin).Serialize
            Case FBEnumerations.ObjectType.ProcessRouteRevision
                Return CType(Obj, ProcessRouteRevision).Serialize
            Case FBEnumerations.ObjectType.Project
                Return CType(Obj, Project).Serialize
            Case FBEnumerations.ObjectType.Policy
                Return CType(Obj, Policy).Serialize
            Case FBEnumerations.ObjectType.PolicyRule
                Return CType(Obj, PolicyRule).Serialize
            Case FBEnumerations.ObjectType.Record
                Return CType(Obj, Record).Serialize
            Case FBEnumerations.ObjectType.RecordNotification
                Return CType(Obj, RecordNotification).Serialize
            Case FBEnumerations.ObjectType.Reason
                Return CType(Obj, Reason).Serialize
            Case FBEnumerations.ObjectType.Report
                Return CType(Obj, Report).Serialize
            Case FBEnumerations.ObjectType.ReportParm
                Return CType(Obj, ReportParm).Serialize
            Case FBEnumerations.ObjectType.ReportSort
                Return CType(Obj, ReportSort).Serialize
            Case FBEnumerations.ObjectType.Request
                Return CType(Obj, Request).Serialize
            Case FBEnumerations.ObjectType.Route
                Return CType(Obj, Route).Serialize
            Case FBEnumerations.ObjectType.RouteStep
                Return CType(Obj, RouteStep).Serialize
            Case FBEnumerations.ObjectType.RouteStepTask
                Return CType(Obj, RouteStepTask).Serialize
            Case FBEnumerations.ObjectType.RouteStepChecklist
                Return CType(Obj, RouteStepChecklist).Serialize
            Case FBEnumerations.ObjectType.Scope
                Return CType(Obj, Scope).Serialize
            Case FBEnumerations.ObjectType.Separator
                Return CType(Obj, Separator).Serialize
            Case FBEnumerations.ObjectType.Server
                Return CType(Obj, Server).Serialize
            Case FBEnumerations.ObjectType.ServerGroup
                Return CType(Obj, ServerGroup).Serialize
            Case FBEnumerations.ObjectType.Setting
                Return CType(Obj, Setting).Serialize
            Case FBEnumerations.ObjectType.Stamp
                Return CType(Obj, Stamp).Serialize
            Case FBEnumerations.ObjectType.User
                Return CType(Obj, User).Serialize
            Case FBEnumerations.ObjectType.Vendor
                Return CType(Obj, Vendor).Serialize
            Case FBEnumerations.ObjectType.VisualReport
                Return CType(Obj, VisualReport).Serialize
            Case FBEnumerations.ObjectType.RouteStepFieldUpdate
                Return CType(Obj, RouteStepFieldUpdate).Serialize
            Case FBEnumerations.ObjectType.Widget
                Return CType(Obj, Widget).Serialize
            Case FBEnumerations.ObjectType.Word
                Return CType(Obj, Word).Serialize
            Case FBEnumerations.ObjectType.ScheduledJob
                Return CType(Obj, ScheduledJob).Serialize
            Case FBEnumerations.ObjectType.ScheduledJobExec
                Return CType(Obj, ScheduledJobExec).Serialize
            Case FBEnumerations.ObjectType.Template
                Return CType(Obj, Template).Serialize
            Case FBEnumerations.ObjectType.Integration
                Return CType(Obj, JalneVan.Integration.Integration).Serialize
            Case FBEnumerations.ObjectType.IntegrationResource
                Return CType(Obj, JalneVan.Integration.IntegrationResource).Serialize
            Case FBEnumerations.ObjectType.IntegrationParam
                Return CType(Obj, JalneVan.Integration.IntegrationParam).Serialize
            Case FBEnumerations.ObjectType.FileCopyRelationship
                Return CType(Obj, FileCopyRelationship).Serialize
            Case FBEnumerations.ObjectType.FileCopyRelationshipMatch
                Return CType(Obj, FileCopyRelationshipMatch).Serialize
            Case FBEnumerations.ObjectType.FileCopyRelationshipMapping
                Return CType(Obj, FileCopyRelationshipMapping).Serialize
            Case Else
                Return Nothing
        End Select
    End Function

End Class
End Namespace
