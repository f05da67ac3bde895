Imports Dynamsoft.Twain
Imports Dynamsoft.Core
Imports System.Drawing
Imports System.Drawing.Imaging
Imports JalneVan.Data
Imports JalneVan.Data.DataCollections
Imports JalneVan.Scripting
Imports Aspose.Cells
Imports System.Reflection
Imports JalneVan.Reporting
Imports JalneVan.Data.Data365
Imports System.Text
Imports FBDiagramDesigner
Imports ProjectLink
Imports Microsoft.Exchange.WebServices.Data
Imports CyreRa
Imports JalneVan.Business
Imports JalneVan.Data.Interfaces
Imports JalneVan.FBEventArgs
Imports JalneVan.DataUtilities
Imports JalneVan.UI
Imports JalneVan.Licensing
Imports Core.DAL
Imports FBEncryption
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Core.Models
Imports Core.Models.Enums
Imports Document = JalneVan.Data.Document
Imports Log = Core.DAL.Log
Imports FileStatusLog = JalneVan.Data.FileStatusLog
Imports NorveLioAPI.FBApi.Interface.Components
Imports JalneVan.Communication
Imports System.IO.Compression
Imports JalneVan.Data.Report
Imports S3FileReference = JalneVan.Data.S3FileReference

Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog


#Region " Events "

#End Region

        ''' <summary>
        ''' Encrypts the string passed to this function
        ''' </summary> 
        ''' <param name="InString">The string to encrypt</param>
        ''' <returns>An encrypted string</returns>
        ''' <remarks>JalneVan encyption routine<para>
        ''' In previous versions of JalneVan, various passwords and other security values were stored in 
        ''' the database encrypted using this method.  To prevent DBA's from being able to read the contents
        ''' of the various security fields, the text was encrypted with this method.  We chose not to add 
        ''' security protection to this routine, as no other secure value had any relevance to the database.</para>
        ''' </remarks>
        Public Overridable Function Encrypt(InString As String) As String
            CheckLoggedIn()
            'Encrypt a string using JalneVan's proprietary encryption algorithm
            ' This will work on a password and other text data
            ' however, the only security here is obscurity - there is none
            ' much stronger methods should be used to encrypt sensitive data
            ' if this class includes an application, that is recommended
            ' -- JalneVan for example really should , and will, use strong encryption
            ' for any sensitive data - anything not directly required for the application
            Dim i As Integer
            Dim S As String = String.Empty
            Dim Work As String = UCase(InString)
            For i = 1 To Len(Work)
                If i Mod 6 = 0 Then S = S & "X"
                If i Mod 5 = 0 Then S = S & "3"

                S = S & CStr(Asc(Mid(Work, i, 1)) - 20) ' simple but effective??
            Next
            Return S
        End Function

        Private Sub m_MergeProgress(Status As String, ElementName As String, ElementValue As String)
            RaiseEvent MergeProgress(Status, ElementName, ElementValue)
        End Sub

        Private Sub m_Status(StatusText As String)
            RaiseEvent Status(StatusText)
        End Sub

#Region " eForm Merge "

        ''' <summary>
        ''' Runs Eform Merge, attaches to current File/Document object
        ''' </summary>
        ''' <param name="File">The current File object to work with</param>
        ''' <param name="Document">The current Document object to work with</param>
        ''' <param name="Eform">The Eform to merge</param>
        ''' <returns>A Document object containing the merged document</returns>
        ''' <remarks>Performs a typical eForm merge on the supplied File/Document objects</remarks>
        Public Overridable Function MergeEform(File As File, Document As Document, Eform As Eform) As Document
            Return MergeEform(File, Document, Eform, String.Empty)
        End Function

        ''' <summary>
        ''' Runs Eform Merge, attaches to current File/Document object
        ''' </summary>
        ''' <param name="File">The current File object to work with</param>
        ''' <param name="Document">The current Document object to work with</param>
        ''' <param name="Eform">The Eform to merge</param>
        ''' <param name="PostURL">The URL to provide during merge for postback</param>
        ''' <returns>A Document object containing the merged document</returns>
        ''' <remarks>Performs a typical eForm merge on the supplied File/Document objects, including a PostURL value</remarks>
        Public Overridable Function MergeEform(File As File, Document As Document, Eform As Eform, PostURL As String) As Document
            Return MergeEform(File, Document, Eform, PostURL, 0)
        End Function

        ''' <summary>
        ''' Runs Eform Merge, attaches to current File/Document object
        ''' </summary>
        ''' <param name="File">The current File object to work with</param>
        ''' <param name="Document">The current Document object to work with</param>
        ''' <param name="Eform">The Eform to merge</param>
        ''' <param name="PostURL">The URL to provide during merge for postback</param>
        ''' <param name="RowNumber">The grid row number (occurs for subforms)</param>
        ''' <returns>A Document object containing the merged document</returns>
        ''' <remarks>Performs a typical eForm merge on the supplied File/Document objects, including a PostURL value and Grid/subform Row Number for subforms</remarks>
        Public Overridable Function MergeEform(File As File, Document As Document, Eform As Eform, PostURL As String, RowNumber As Long) As Document
            '#*****MODIFIED - 12/17/2009 ******
            '#***** MODULE: JalneVan.Data.dll/BaseBusiness.vb ******
            '#***** METHOD: MergeEform ******
            '#***** VER: 5.2.136.19957 ******
            '#***** Changed ******
            '#***** Because of changes in the EformData namespace and class the MergeEform method was rewritten to use the new EformData properties 
            '#***** and to work with the new constructors. ******

            'If no transconnection - we're not logged in!
            CheckLoggedIn()

            'Security check for license
            If Not LicenseEForms Then
                Throw New FBException(FBEnumerations.ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow EForm generation"), Me)
            End If
            'we can hit this point without a valid jalnevan document 
            '   if the form is not received into a document attach the document
            If Not (Document Is Nothing) Then
                If Document.ID <> 0 Then
                    If Document.BinaryData Is Nothing Then LogObjectActivity(Document.ID, FBEnumerations.ObjectType.Document, m_LoggedInUser.UserID, Date.Now, FBEnumerations.ObjectActivityType.View)
                End If
            End If

            'create a 'temporary file name
            Dim TempFolder As String = String.Empty
            Try
                TempFolder = JalneVan.UI.Viewers.UIFunctions.GetTempFolder()
                If Not TempFolder.EndsWith("\") Then TempFolder = TempFolder & "\"
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not determine temporary folder"), Me)
            End Try

            Dim EFormTemplate As String = TempFolder & "FBEForm_Input." & Eform.Extension
            Dim EFormOutput As String = TempFolder & "FBEForm_Output." & Eform.Extension

            'Populate the form binary if not already populated
            If Eform.BinaryData Is Nothing Then
                Try
                    Eform.PopulateEform()
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try
            End If

            'Perform integrity check, if it is still empty, kick it out
            If Eform.BinaryData Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not retrieve Form template (Unknown Error)"), Me)

            If Eform.IsWeb Then
                Dim enc As New System.Text.ASCIIEncoding
                EFormTemplate = enc.GetString(Eform.BinaryData)
            Else
                'write data to disk
                Eform.SaveToDisk(EFormTemplate, Nothing)
            End If

            'create an instance of eForm merge
            Dim EformMerge As New EformMerge
            AddHandler EformMerge.MergeProgress, AddressOf m_MergeProgress
            AddHandler EformMerge.Status, AddressOf m_Status
            EformMerge.EFormName = EFormTemplate
            EformMerge.OutputFile = EFormOutput
            EformMerge.Extension = Eform.Extension.ToUpper

            'Add URL column
            If PostURL <> String.Empty AndAlso Not Document Is Nothing Then
                EformMerge.Data_Add("URL", PostURL & "?FBDocID=" & Document.OriginID.ToString())
                EformMerge.Data_Add("URLDETAIL", PostURL & "?FBDocID=" & Document.OriginID.ToString() & "&FBRow=" & RowNumber.ToString())
                EformMerge.Data_Add("URLDELETE", PostURL & "?FBDocID=" & Document.OriginID.ToString() & "&FBRow=" & RowNumber.ToString() & "&Del=1")
            End If

            If Not Document Is Nothing Then
                EformMerge.Data_Add("DOCUMENTID", Document.OriginID)
                EformMerge.Data_Add("ID", "EF" & File.FileID.ToString & "X" & Document.OriginID.ToString)
                EformMerge.Data_Add("DOCID", "EF" & File.FileID.ToString & "X" & Document.OriginID.ToString)
                EformMerge.Data_Add("DIVIDER", Document.Divider)
                EformMerge.Data_Add("SEPARATOR", Document.Separator)
                EformMerge.Data_Add("DOCUMENT.DOCUMENTID", Document.OriginID)
                EformMerge.Data_Add("DOCUMENT.BARCODEID", "*EF" & File.FileID.ToString & "X" & Document.OriginID.ToString & "*")
                EformMerge.Data_Add("DOCUMENT.DOCUMENTID", Document.OriginID)
                EformMerge.Data_Add("DOCUMENT.BATCHDATE", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(Document.BatchDate))
                EformMerge.Data_Add("DOCUMENT.DATEFILED", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(Document.DateFiled))
                EformMerge.Data_Add("DOCUMENT.DIVIDER", Document.Divider)
                EformMerge.Data_Add("DOCUMENT.DESCRIPTION", Document.Description)
                EformMerge.Data_Add("DOCUMENT.DOCUMENTDATE", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(Document.DocumentDate))
                EformMerge.Data_Add("DOCUMENT.DATECREATED", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(Document.DateCreated))
                EformMerge.Data_Add("DOCUMENT.EXTENSION", Document.Extension)
                EformMerge.Data_Add("DOCUMENT.PAGES", Document.Pages)
                EformMerge.Data_Add("DOCUMENT.SEPARATOR", Document.Separator)


                If Document.IsWebEform And Document.DocumentID > 0 Then
                    Try
                        Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                        Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                        Document.DocumentSigs.Fill()
                        If Document.DocumentSigs.Count > 0 Then
                            Dim tempSigPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "sig.bmp")

                            If System.IO.File.Exists(tempSigPath) Then
                                System.IO.File.Delete(tempSigPath)
                            End If

                            Dim sig = Document.DocumentSigs.Item(0)
                            sig.PopulateDocumentSig()
                            sig.SaveToDisk(tempSigPath)
                            EformMerge.Data_Add("SIG", "<img src="" file://" & tempSigPath & """>")
                        End If
                    Catch ex As Exception
                        RaiseEvent MergeProgress("Error processing Document signature", "SIG", ex.Message)
                    End Try
                End If


                If Document.DocumentID > 0 Then

                    'Add EForm Data
                    Document.EformData.Fill()
                    For Each ED As EformData In Document.EformData
                        If ED.SyncFlag <> FBEnumerations.ObjectSyncFlag.PendingDelete Then
                            EformMerge.Data_Add(ED.FieldName, ED.FieldValue)
                        End If
                    Next

                    'Add EForm Details
                    Document.EformDetails.Fill()
                    If RowNumber > 0 Then
                        For Each ED As EformDetail In Document.EformDetails
                            If ED.SyncFlag <> FBEnumerations.ObjectSyncFlag.PendingDelete Then
                                If ED.Row = RowNumber Then
                                    If EformMerge.Data_GetVal(0, ED.FieldName) <> String.Empty Then
                                        EformMerge.Data_Replace(ED.FieldName, ED.FieldValue)
                                    Else
                                        EformMerge.Data_Add(ED.FieldName, ED.FieldValue)
                                    End If
                                End If
                            End If
                        Next
                    Else
                        For Each ED As EformDetail In Document.EformDetails
                            If ED.SyncFlag <> FBEnumerations.ObjectSyncFlag.PendingDelete Then
                                EformMerge.Detail_Add(ED.Row, "URLDETAIL", PostURL & "?FBDocID=" & Document.OriginID.ToString() & "&FBRow=" & ED.Row.ToString())
                                EformMerge.Detail_Add(ED.Row, "URLDELETE", PostURL & "?FBDocID=" & Document.OriginID.ToString() & "&FBRow=" & ED.Row.ToString() & "&Del=1")
                                EformMerge.Detail_Add(ED.Row, ED.FieldName, ED.FieldValue)
                            End If
                        Next
                    End If
                End If

            End If

            EformMerge.Data_Add("USER", m_LoggedInUser.Name)
            EformMerge.Data_Add("USER.NAME", m_LoggedInUser.Name)
            EformMerge.Data_Add("USER.DISPLAYNAME", m_LoggedInUser.DisplayName)
            EformMerge.Data_Add("USER.CONTACT", m_LoggedInUser.DisplayName)
            EformMerge.Data_Add("USER.USERID", m_LoggedInUser.UserID)
            EformMerge.Data_Add("USER.ADMIN", m_LoggedInUser.Admin)
            EformMerge.Data_Add("USER.ACCESSADMIN", m_LoggedInUser.AccessAdmin)
            EformMerge.Data_Add("USER.ADDRESS1", m_LoggedInUser.Address1)
            EformMerge.Data_Add("USER.ADDRESS2", m_LoggedInUser.Address2)
            EformMerge.Data_Add("USER.CITY", m_LoggedInUser.City)
            EformMerge.Data_Add("USER.STATE", m_LoggedInUser.State)
            EformMerge.Data_Add("USER.ZIP", m_LoggedInUser.Zip)
            EformMerge.Data_Add("USER.PHONE", m_LoggedInUser.Phone)
            EformMerge.Data_Add("USER.FAX", m_LoggedInUser.Fax)
            EformMerge.Data_Add("USER.EMAIL", m_LoggedInUser.Email)
            EformMerge.Data_Add("USER.TIMEZONE", m_LoggedInUser.TimeZone)
            EformMerge.Data_Add("USER.WEBSITE", m_LoggedInUser.Website)
            EformMerge.Data_Add("USER.FBGUID", m_LoggedInUser.FBGUID)

            Dim P As Project = Nothing
            Try
                'Load up the Project Fields - going to be needing 'em
                P = GetObjectItem(FBEnumerations.ObjectType.Project, File.ProjectID)
                P.Fields.Fill()
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
            End Try

            For i As Integer = 1 To FBFunctions.FieldCount
                Dim F As Field = P.Fields.FindField(i)
                Dim sSearchText As String = String.Empty
                Dim sNewText As String = String.Empty
                If F IsNot Nothing Then
                    sSearchText = String.Format("$$F{0}$$", F.Number)
                Else
                    sSearchText = "$$F0$$"
                End If
                'Is Project Link mode and selected?
                If F IsNot Nothing AndAlso
                       F.Type = FBEnumerations.FieldType.ProjectLink AndAlso
                       EformMerge.EFormName.Contains(sSearchText) Then
                    sNewText = File.Field(i)
                    Try
                        Dim ds As DataSet = F.GetProjectLinkFiles(Me).Dataset
                        'Is Project Link mode and selected?
                        For Each r As DataRow In ds.Tables(0).Rows
                            If ((CStr(r("KeyValue") & String.Empty).ToString.ToUpper.Trim = sNewText.ToUpper.Trim)) Then
                                sNewText = CStr(r("KeyVisualValue") & String.Empty)
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                    EformMerge.Data_Add("F" & i.ToString(), sNewText)
                    EformMerge.Data_Add("Field" & i.ToString(), sNewText)
                    EformMerge.Data_Add("FILE.FIELD" & i.ToString(), sNewText)
                Else
                    EformMerge.Data_Add("F" & i.ToString(), File.Field(i))
                    EformMerge.Data_Add("Field" & i.ToString(), File.Field(i))
                    EformMerge.Data_Add("FILE.FIELD" & i.ToString(), File.Field(i))
                End If
            Next

            EformMerge.Data_Add("PROJECTID", File.ProjectID)
            EformMerge.Data_Add("FILE.PROJECTID", File.ProjectID)
            EformMerge.Data_Add("FILE.DATECHANGED", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(File.DateChanged))
            EformMerge.Data_Add("FILE.DATESTARTED", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(File.DateStarted))
            EformMerge.Data_Add("FILE.DESTRUCTION", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(File.Destruction))
            EformMerge.Data_Add("FILE.FILEID", File.FileID)
            EformMerge.Data_Add("FILE.KEYVALUE", File.KeyValue)
            EformMerge.Data_Add("FILE.KEYVISUALVALUE", File.KeyVisualValue)
            EformMerge.Data_Add("FILE.LABELPRINTED", FBFunctions.GetEmptyStringInsteadOfDefaultDateIfDateIsDefault(File.LabelPrinted))

            If Eform.ShareData = True Then
                File.ExtraData.Fill()
                For Each XD As ExtraData In File.ExtraData
                    EformMerge.Data_Add(XD.Variable, XD.Value)
                Next
            End If

            EformMerge.Data_Add("EFORM.SEPARATOR", Eform.Separator)
            EformMerge.Data_Add("EFORM.DIVIDER", Eform.Divider)
            EformMerge.Data_Add("EFORM.EFORMID", Eform.EformID)
            EformMerge.Data_Add("EFORM.EXTENSION", Eform.Extension)
            EformMerge.Data_Add("EFORM.NAME", Eform.Name)
            EformMerge.Data_Add("EFORM.PROJECTID", Eform.ProjectID)
            EformMerge.Data_Add("DATE", System.DateTime.Today.ToString("d"))
            EformMerge.Data_Add("TIME", System.DateTime.Now.ToString("t"))
            EformMerge.Data_Add("DATETIME", System.DateTime.Today.ToString("d") & " " & System.DateTime.Now.ToString("t"))
            EformMerge.Data_Add("NOW", Now)

            RaiseEvent MergeStart(EformMerge, RowNumber, Me)

            If (EformMerge.Extension.ToUpper = "DOCX" OrElse EformMerge.Extension.ToUpper = "DOC") And Document.IsDocumentFound Then
                'Merge into current document
                'Wrap open document instance in Word
                Document.EFormID = Eform.EFormID
                Document.Extension = EformMerge.Extension.ToUpper
                Document.BinaryData = FBFunctions.MergeWordDoc(Me, Document)

                If String.IsNullOrEmpty(Document.Name) AndAlso Not String.IsNullOrEmpty(Eform.Name) Then
                    Document.Name = "e. " & Eform.Name
                End If
            ElseIf (EformMerge.Extension.ToUpper = "XLSX" OrElse EformMerge.Extension.ToUpper = "XLS") And Document.IsDocumentFound Then
                'Merge into current document
                Document.EFormID = Eform.EFormID
                Document.Extension = EformMerge.Extension.ToUpper
                Document.BinaryData = FBFunctions.MergeExcelEform(Me, Document)

                If String.IsNullOrEmpty(Document.Name) AndAlso Not String.IsNullOrEmpty(Eform.Name) Then
                    Document.Name = "e. " & Eform.Name
                End If
            Else
                If EformMerge.MergeForm = True Then
                    'write to disk
                    'convert existing Document to new eform - default to original document properties
                    If Eform.IsWeb Then
                        Dim enc As New System.Text.ASCIIEncoding
                        Document.BinaryData = enc.GetBytes(EformMerge.OutputFile)
                    Else
                        Document.LoadFromDisk(EformMerge.OutputFile, True)
                    End If

                    Document.EFormID = Eform.EFormID

                    If Not Eform.IsWeb AndAlso (Eform.Type <> FBEnumerations.EformType.Web) AndAlso String.IsNullOrEmpty(Document.Name) AndAlso Not String.IsNullOrEmpty(Eform.Name) Then
                        Document.Name = "e. " & Eform.Name
                    End If
                Else
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not merge form (" & EformMerge.LastError & ")"), Me)
                End If
            End If


            If Not Eform.IsWeb Then
                'cleanup
                Try
                    My.Computer.FileSystem.DeleteFile(EFormTemplate)
                    My.Computer.FileSystem.DeleteFile(EformMerge.OutputFile)
                Catch FBEx As System.Exception
                End Try
            End If

            'Return the powers that be
            Return Document

        End Function


#End Region

#Region " RunReport "

        Public Overridable Function RunReport(Report As Report) As System.Data.DataSet
            If Not Report.Name.Equals("FBReport_GetDatabaseLanguageSettings") Then
                CheckLoggedIn()
            End If

            'All reports must start with FBReport prefix
            If Report.Source.ToUpper.StartsWith("FBREPORT_") = False Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Invalid Report Source"), Me)
            End If

            'This report format is obsolete
            If Report.Type = System.Data.CommandType.Text Then
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Report Type Test is not longer supported"), Me)
            End If

            Dim Rs As System.Data.DataSet

            Dim args As New RunReportEventArgs()
            args.Report = Report

            RaiseEvent FBEvent_Before_RunReport(Me, args)
            If args.Cancel Then
                Return Nothing
            End If
            If args.Handled Then
                Return args.DataSet
            End If

            Dim OpenedConnection As Boolean = False
            If Not m_DataObject.IsOpen Then OpenedConnection = m_DataObject.OpenConnection()

            Try
                Rs = m_DataObject.RunReport(Report)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
            Finally
                If OpenedConnection Then m_DataObject.CloseConnection()
            End Try

            'Check for local - if so, we need
            If m_DataObject.Local = True Then

                'Sort the Dataset (for multiple, we ensured a sort is present)
                If Report.Sort <> String.Empty Then Rs = SortDataSet(Rs, Report.Sort)

                CountDataSet(Rs)

                'Dataset Paging
                If Report.RangeBegin > 0 And Report.RangeLength > 0 Then
                    Rs = PageDataSet(Rs, Report.RangeBegin, Report.RangeLength)
                End If

            End If

            Dim args2 As New RunReportEventArgs()
            args2.Report = Report
            args2.DataSet = Rs

            RaiseEvent FBEvent_After_RunReport(Me, args2)
            If args2.Cancel Then
                Return Nothing
            End If
            If args2.Handled Then
                Return args2.DataSet
            End If

            Rs = args2.DataSet

            'Return the powers that be
            Return Rs

        End Function


#End Region

        ''' <summary>
        ''' Sorts the dataset ds by the given sort
        ''' </summary>
        ''' <param name="ds">DataSet</param>
        ''' <param name="Sort">Sort value</param>
        ''' <returns>Sorted DataSet</returns>
        ''' <remarks>Is a Local operation</remarks>
        Private Function SortDataSet(ds As DataSet, Sort As String) As DataSet
            If Sort <> String.Empty Then
                Dim Ds2 As New DataSet
                'need to create empty table that clones table of the existing dataset
                Dim dt As DataTable = ds.Tables(0).Clone
                For Each r As DataRow In ds.Tables(0).Rows
                    dt.Rows.Add(r.ItemArray)
                Next
                ds.Tables(0).Clear()
                Dim Rows() As DataRow = dt.Select(Nothing, Sort)
                For Each r As DataRow In Rows
                    ds.Tables(0).Rows.Add(r.ItemArray)
                Next
                ds.AcceptChanges()
            End If
            Return ds
        End Function

        ''' <summary>
        ''' Provides support for manual dataset paging
        ''' </summary>
        ''' <param name="ds">DataSet</param>
        ''' <param name="RangeBegin">Row # to start at (1+)</param>
        ''' <param name="RangeLength">Number of rows to include in range</param>
        ''' <returns>DataSet</returns>
        ''' <remarks>Is a Local operation</remarks>
        Public Function PageDataSet(ds As DataSet, RangeBegin As Long, RangeLength As Long) As DataSet
            If ds Is Nothing Then
                Throw New ArgumentNullException("ds cannot be null")
            End If

            If ds.Tables Is Nothing Then
                Throw New FBException("ds tables cannot be null")
            End If

            If ds.Tables.Count < 1 Then
                Throw New FBException("ds must have tables")
            End If


            If RangeBegin > ds.Tables(0).Rows.Count Then
                ds.Tables(0).Rows.Clear()
            Else
                Dim Count As Long = ds.Tables(0).Rows.Count
                For i As Long = 1 To Count
                    If i < RangeBegin Then ds.Tables(0).Rows(CInt(i - 1)).Delete()
                    If i = RangeBegin Then i = RangeBegin + RangeLength - 1
                    If i > RangeBegin + RangeLength - 1 Then ds.Tables(0).Rows(CInt(i - 1)).Delete()
                Next
            End If
            ds.AcceptChanges()
            Return ds
        End Function


        Friend Function BusinessLevelGetDatasetBypass(Collection As Object) As DataSet
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim currentMethodInfo As MethodBase = sf.GetMethod()
            Dim methodName As String = currentMethodInfo.Name

            If Not m_BusinessLevelBypassList.Contains(methodName) Then
                m_BusinessLevelBypassList.Add(methodName)
            End If

            Return GetDataset(Collection)
        End Function

#Region " Indexing Specific "

        Private Function CheckIndexingRights(d As Document) As Boolean
            Select Case d.Status
                Case FBEnumerations.DocumentStatus.Unindexed,
                     FBEnumerations.DocumentStatus.Indexing_Error,
                     FBEnumerations.DocumentStatus.Indexing_Queued,
                     FBEnumerations.DocumentStatus.Indexing_QueuedError,
                     FBEnumerations.DocumentStatus.Indexing_OCRError,
                     FBEnumerations.DocumentStatus.Indexing_TemplateMatchError,
                     FBEnumerations.DocumentStatus.Indexing_Manual,
                     FBEnumerations.DocumentStatus.QualityControl
                Case FBEnumerations.DocumentStatus.Recycled
                    'Can index recycled items that have no file
                    If d.FileID <> 0 Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Private Function CheckIndexingRights(Status As Integer) As Boolean
            Select Case Status
                Case Core.Models.Enums.DocumentStatus.Unindexed,
                     Core.Models.Enums.DocumentStatus.Indexing_Error,
                     Core.Models.Enums.DocumentStatus.Indexing_Queued,
                     Core.Models.Enums.DocumentStatus.Indexing_QueuedError,
                     Core.Models.Enums.DocumentStatus.Indexing_OCRError,
                     Core.Models.Enums.DocumentStatus.Indexing_TemplateMatchError,
                     Core.Models.Enums.DocumentStatus.Indexing_Manual,
                     Core.Models.Enums.DocumentStatus.QualityControl
                Case Else
                    Return False
            End Select
            Return True
        End Function

#End Region

    End Class ' BaseBusiness

End Namespace 'JalneVan.Business
