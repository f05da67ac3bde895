' Manages the set of files loaded into the viewer panel and acts on the documents selected in it.
' Files enter through AddFile, either by ID through a filtered fill or as an already loaded
' object, or through FindFile, whose search dialog starts a fill that completes through
' SearchFiles. RemoveFile takes one file out and rebuilds the panel. m_Files, m_File and
' m_FileViewerPanel are shared state, and each change to m_Files here is followed by a panel
' redraw. Print and Email both collect the selection through GetSelectedDocuments_Int, refuse
' master sheets, raise Before and After events and write an activity audit.
Imports JalneVan.DAL
Imports JalneVan.Core.Models
Imports JalneVan.Filter
Imports JalneVan.Business
Imports JalneVan.UI.Controls
Imports JalneVan.UI.Forms
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.UI.Viewers
Imports JalneVan.Imaging
Imports JalneVan.TIFFLib
Imports System.IO
Imports System.ServiceModel
Imports System.Text.RegularExpressions
Imports JalneVan.Threading
Imports JalneVan.Helpers

Namespace Viewers

	Partial Public Class FileViewer
		Inherits BaseViewer
		Implements iFileViewer


		''' <summary>
		''' Fills a collection filtered on FileID and uses its first row as both the current file
		''' and a new entry in m_Files, then redraws the panel on that file. Returns the given ID on
		''' success, or 0 with no state changed when nothing matched.
		''' </summary>
		Public Function AddFile(FileID As Long) As Long Implements iFileViewer.AddFile
			LogPoint_Int("Add File - Start")
			Dim FBFiles As New FileCollection
			Dim FBFile As File
			m_FBBusiness.WireCollection(FBFiles)
			FBFiles.Filter.FileID = FileID
			FBFiles.Fill()
			If FBFiles.Count > 0 Then
				FBFile = FBFiles.Item(0)
				m_File = FBFile
				m_Files.Add(FBFile)
				m_FileViewerPanel.ShowData()
				m_FileViewerPanel.ShowFile(FBFile)
				Return FileID
			End If
			Return 0
		End Function


		''' <summary>
		''' Does the same as the ID overload but takes an already loaded File, so no database fill
		''' happens and the file's own FileID is returned.
		''' </summary>
		Public Function AddFile(File As File) As Long Implements iFileViewer.AddFile
			m_File = File
			m_Files.Add(File)
			m_FileViewerPanel.ShowData()
			m_FileViewerPanel.ShowFile(File)
			Return File.FileID
		End Function


		''' <summary>
		''' Returns False with nothing changed when no loaded file has this ID. Otherwise it drops
		''' the file, clears the document selection, and rebuilds the panel from the remaining
		''' files.
		''' </summary>
		Public Function RemoveFile(File As File) As Boolean Implements iFileViewer.RemoveFile

			'Check to see if we actually have this file, if not, don't bother...
			If (m_Files.FindFile(File.ID) Is Nothing) Then Return False

			' The test is by reference, so a different File instance with the same ID leaves
			' m_File as it is.
			If (m_File Is File) Then m_File = Nothing
			m_Files.Remove(File)

			DocSelected(Nothing, False)
			m_FileViewerPanel.RemoveFile(File)
			m_FileViewerPanel.ClearData()
			m_FileViewerPanel.Files = m_Files
			If (m_Files.Count > 0) Then
				' The first remaining file becomes the panel's FileID; when none remain, FileID is
				' not assigned here.
				m_FileViewerPanel.FileID = m_Files(0).FileID
			End If
			' The display options are reapplied before ShowData so that the rebuilt tree follows
			' the viewer's current settings.
			m_FileViewerPanel.ExpandFilesOnShowData = m_AutoExpandFile
			m_FileViewerPanel.ExpandAllOnShowData = m_AutoExpandAll
			m_FileViewerPanel.ShowAllSepDiv = m_ShowAllSepDiv
			m_FileViewerPanel.ShowFirstDoc = m_ShowFirstDoc
			m_FileViewerPanel.ShowData()


			Return True

		End Function


		''' <summary>
		''' Opens the search dialog with a filter on the project's active files, capped at 100
		''' results (RangeBegin 1, RangeLength 100). After OK it converts date criteria, sorts on
		''' the project's sort field and starts BeginFill with SearchFiles as the callback. A
		''' cancelled dialog returns the default 0.
		''' </summary>
		Public Function FindFile() As Long Implements iFileViewer.FindFile
			Dim tmpFiles As New FileCollection
			Dim tmpFileFilter As New FileFilter

			tmpFileFilter.ProjectID = m_Project.ID
			tmpFileFilter.Status = JalneVan.FBEnumerations.FileStatus.Active
			tmpFileFilter.RangeBegin = 1
			tmpFileFilter.RangeLength = 100

			Using frmFileSearch As New FileSearch()

				' The project's field list is sorted in place by Number before the dialog receives
				' it.
				m_Project.Fields.Sort("Number")
				frmFileSearch.Fields = m_Project.Fields
				' The dialog gets the same filter object that is later assigned to tmpFiles, so
				' the criteria entered in the dialog reach the search through it.
				frmFileSearch.FileFilter = tmpFileFilter
				frmFileSearch.FBObject = m_Project.Fields

				If frmFileSearch.ShowDialog() = DialogResult.OK Then

					Try
						LogPoint_Int("Find File - Start")
						m_FBBusiness.WireCollection(tmpFiles)
						tmpFiles.Filter = tmpFileFilter
						'Changes to find file dialog box
						For Each fld As Field In Project.Fields
							If (fld.Type = FBEnumerations.FieldType.DateField) Then
								' The lower bound (Field) and upper bound (FieldTo) of a date
								' range are converted separately, and either one may stay empty.
								If Not String.IsNullOrEmpty(tmpFiles.Filter.Field(fld.Number)) Then
									tmpFiles.Filter.Field(fld.Number) = FBBusiness.ConvertToDBDate(tmpFiles.Filter.Field(fld.Number))
								End If
								If Not String.IsNullOrEmpty(tmpFiles.Filter.FieldTo(fld.Number)) Then
									tmpFiles.Filter.FieldTo(fld.Number) = FBBusiness.ConvertToDBDate(tmpFiles.Filter.FieldTo(fld.Number))
								End If
							End If
						Next
						' For example, a sort field with number 3 gives the sort string "Field3
						' ASC".
						tmpFiles.Filter.Sort = String.Format("Field{0} ASC", Me.Project.Fields.SortField.Number)
						'changed tmpfiles.fill to BeginFill
						tmpFiles.BeginFill(AddressOf SearchFiles, tmpFiles)
						Return tmpFiles.Count

					Catch ex As Exception
						' A failure while preparing or starting the search returns 0, the same
						' value as a cancelled dialog.
						Return 0
					End Try

				End If

			End Using
		End Function


		''' <summary>
		''' Searches every loaded file for the document and fills each file's document list on
		''' demand. The first match is checked, and False is returned when no file holds the
		''' document.
		''' </summary>
		Public Function CheckPage(DocumentID As Long) As Boolean Implements iFileViewer.CheckPage

			Dim FBFile As File
			Dim FBDoc As Document

			'Try to find the document...
			For Each FBFile In m_Files
				If Not FBFile.Documents.Filled Then
					FBFile.Documents.Fill()
				End If
				FBDoc = FBFile.Documents.FindDocument(DocumentID)
				If Not FBDoc Is Nothing Then Return CheckPage(FBDoc, True)
			Next

			Return False

		End Function


		''' <summary>
		''' Unlike the one-argument overload, this never fills document lists, so a document in a
		''' file whose list was never loaded is not found and False is returned.
		''' </summary>
		Public Function CheckPage(DocumentID As Long, Checked As Boolean) As Boolean Implements iFileViewer.CheckPage

			Dim FBFile As File
			Dim FBDoc As Document

			'Try to find the document...
			For Each FBFile In m_Files
				FBDoc = FBFile.Documents.FindDocument(DocumentID)
				If Not FBDoc Is Nothing Then Return CheckPage(FBDoc, Checked)
			Next

			Return False

		End Function


		''' <summary>
		''' Checks a page only in multi-select mode and returns what the panel reports; otherwise it
		''' returns False without touching the panel.
		''' </summary>
		Public Function CheckPage(Document As Document, Checked As Boolean) As Boolean Implements iFileViewer.CheckPage

			Dim blnCallBack As Boolean = False

			If m_MultiSelect = True Then
				blnCallBack = m_FileViewerPanel.CheckPage(Document, Checked)
			End If

			Return blnCallBack

		End Function


		Public Sub ShowFiles() Implements iFileViewer.ShowFiles
			Dim fbFile As File
			For Each fbFile In m_Files
				m_FileViewerPanel.ShowFile(fbFile)
			Next
		End Sub

		''' <summary>
		''' Each shorter overload adds one default: the "##" message, an empty job name, the dialog
		''' shown, the print status shown, and then m_ShowAnnotations. The full overload replaces
		''' "##" with a count message.
		''' </summary>
		Public Sub Print() Implements iFileViewer.Print
			Print("##")
		End Sub


		Public Sub Print(SuccessMessage As String) Implements iFileViewer.Print
			Print(SuccessMessage, String.Empty)
		End Sub


		Public Sub Print(SuccessMessage As String, PrintJobName As String) Implements iFileViewer.Print
			Print(SuccessMessage, PrintJobName, True)
		End Sub


		Public Sub Print(SuccessMessage As String, PrintJobName As String, ShowDialog As Boolean) Implements iFileViewer.Print
			Print(SuccessMessage, PrintJobName, ShowDialog, True)
		End Sub


		Public Sub Print(SuccessMessage As String, PrintJobName As String, ShowDialog As Boolean, ShowPrintStatus As Boolean) Implements iFileViewer.Print
			Print(SuccessMessage, PrintJobName, ShowDialog, ShowPrintStatus, m_ShowAnnotations)
		End Sub

		''' <summary>
		''' Refuses to print when the selection holds a master sheet, a web eform among several
		''' documents, or a multipage image, checked in that order, and shows only the first
		''' matching message. Otherwise a Before handler may cancel, change the options, or set
		''' Handled to skip the built-in print.
		''' </summary>
		Public Sub Print(successMessage As String, printJobName As String, showDialog As Boolean, _
									   showPrintStatus As Boolean, printAnnotations As Boolean) Implements iFileViewer.Print

			Dim FBDocs As DocumentCollection
			Dim docID() As Long

			' Gets selected documents but doesn't collapse docs (so it returns a flat array of all docs)
			FBDocs = GetSelectedDocuments_Int(True)

			Dim multipageImages As Integer = 0
			Dim masterSheets As Integer = 0
			Dim webForms As New List(Of String)

			For Each doc As Document In FBDocs
				' Only TIFF documents with at least one page and no binary data loaded are
				' populated. The annotation flag is passed so that annotations load when they will
				' be printed.
				If (doc.IsTIFF AndAlso doc.Pages >= 1 AndAlso doc.BinaryData Is Nothing) Then
					' need to lazy load the big blob columns only when a user wants some action on the doc
					doc.PopulateDocument(printAnnotations)
				End If

				If doc.IsMultipageImage Then
					multipageImages += 1
				End If

				If doc.IsMasterSheet Then
					masterSheets += 1
				End If

				' Capture web forms so we can show error message
				If doc.EformID > 0 Then

					' Each eform is disposed right after its type is read. For a web form, its
					' panel text is stored so the error can name it.
					Dim fbEform As Eform = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, doc.EformID), Eform)
					If fbEform.Type = FBEnumerations.EformType.Web Then
						webForms.Add(m_FileViewerPanel.GetTextForSelectedDocument(doc))
					End If
					fbEform.Dispose()
				End If
			Next

			If masterSheets > 0 Then
				MessageBox.Show(My.Resources.FileViewer_PrintDocs_Msg_CannotPrintMasterSheet,
				  My.Resources.FileViewer_PrintDocs_TitleMsg,
				  MessageBoxButtons.OK, MessageBoxIcon.Stop)

			ElseIf (webForms.Any AndAlso FBDocs.Count > 1) Then
				' A single web-form document may still print, because this error applies only when
				' the selection has more than one document. For example, a web form with two TIFFs
				' shows this message with the web form's name.
				MessageBox.Show(String.Format(My.Resources.PrintDocs_MultipleWebFormsError, String.Join(", ", webForms)))

			ElseIf multipageImages > 0 Then
				MessageBox.Show(My.Resources.FileViewer_PrintDocs_Msg_CannotPrintMultiPageImage,
				My.Resources.FileViewer_PrintDocs_TitleMsg,
				MessageBoxButtons.OK, MessageBoxIcon.Stop)

			Else
				' Launch BeforePrint event so users can cancel print or set specific properties
				Dim args As New JalneVan.FBEventArgs.PrintEventArgs With {
					.Cancel = False,
					.Handled = False,
					.PrintAnnotations = printAnnotations,
					.PrintJobName = printJobName,
					.ShowDialog = showDialog,
					.ShowPrintStatus = showPrintStatus
				}
				' Handlers get the args object, and its Cancel, Handled and option values are read
				' back below.
				RaiseEvent FB_PrintingDocuments_Before(FBDocs, args)

				If args.Cancel Then Exit Sub

				' Use any property values that the user chose to set in before event
				printAnnotations = args.PrintAnnotations
				printJobName = args.PrintJobName
				showDialog = args.ShowDialog
				showPrintStatus = args.ShowPrintStatus

				'set the PrintJobName to the keyvisual vaure of the current file
				'if no file is selected user will be prompted
				If printJobName = String.Empty Then
					If Me.m_File IsNot Nothing Then
						' With no job name given, the current file's KeyVisualValue is used;
						' without a current file the name stays empty.
						printJobName = Me.m_File.KeyVisualValue
					Else
						printJobName = String.Empty
					End If
				End If

				' Auditing and the confirmation run only when no handler set Handled and
				' UIFunctions.Print reports success. The After event is raised in either case.
				If args.Handled = False AndAlso UIFunctions.Print(FBDocs, printJobName, showDialog, showPrintStatus, printAnnotations) Then
					' docID is sized to the selection and filled in collection order, so it holds
					' one ID per printed document.
					ReDim docID(FBDocs.Count - 1)
					Dim count As Integer = 0

					For Each Doc As Document In FBDocs
						docID(count) = Doc.ID
						count = count + 1
					Next

					m_FBBusiness.LogActivityAudit(docID, FBEnumerations.ObjectType.Document, m_FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.Print, String.Empty)

					' An empty or Nothing message, or DisableConfirmationPrompt, suppresses the
					' confirmation.
					If Not String.IsNullOrEmpty(successMessage) AndAlso Not DisableConfirmationPrompt Then
						If successMessage.Trim() = "##" Then
							' For example, one document gives "1 Document Printed" and three give
							' "3 Documents Printed". Because of Trim, " ## " also triggers this.
							successMessage = FBDocs.Count.ToString() & " Document" & IIf(FBDocs.Count = 1, String.Empty, "s") & " Printed"
						End If
						MessageBox.Show(successMessage, My.Resources.File_Viewer_String11, MessageBoxButtons.OK, MessageBoxIcon.Information)
					End If
				End If

				RaiseEvent FB_PrintingDocuments_After(FBDocs)
			End If
		End Sub


		''' <summary>
		''' Emails the selection with the default subject and body and no zipping.
		''' </summary>
		Public Sub Email() Implements iFileViewer.Email
			Email(String.Empty, String.Empty, False)
		End Sub


		''' <summary>
		''' Loads the user's settings, collects the selection along with its IDs and file ID, and
		''' rejects master sheets. It then decides on PDF conversion from m_EmailToPDF, applies the
		''' default or system-name subject and body, audits, asks for a password when zipping, and
		''' sends.
		''' </summary>
		Public Sub Email(Subject As String, Body As String, ZipContents As Boolean) Implements iFileViewer.Email

			Dim blnConvertDocs As New Boolean
			Dim intReturn As Integer = 0
			Dim DocIDs(1) As Long
			Dim FileID As Long = 0
			Dim FBDocs As DocumentCollection
			Dim sPassword As String
			Dim frmPW As frmSetPassword
			Dim docReturn As DialogResult

			'this will retrieve the settings for the current user from the database
			GetSettings()

			'Issue where doc ids could exceed array size
			FBDocs = GetSelectedDocuments_Int(True, False, True, DocIDs, True, FileID)

			' A Nothing selection ends the method before any event is raised or audit is written.
			If FBDocs Is Nothing Then Exit Sub

			' Master Sheets can't be emailed
			Dim masterSheets = FBDocs.Cast(Of Document)().Count(Function(x) x.IsMasterSheet)
			If masterSheets > 0 Then
				MessageBox.Show(My.Resources.FileViewer_ExportDocs_Msg_CannotExportMasterSheet,
						My.Resources.FileViewer_ExportDocs_TitleMsg_CannotExportMasterSheet,
						MessageBoxButtons.OK, MessageBoxIcon.Stop)
				Exit Sub
			End If

			' "0" never converts and "2" always converts. "1" consults Prompt: a result of 1 asks
			' the user, a result of 2 (a single web eform) converts without asking, and 0 leaves
			' intReturn at 0, so nothing is converted. Any other setting value also leaves it at
			' 0.
			If m_EmailToPDF = "0" Then
				intReturn = -1
			ElseIf m_EmailToPDF = "1" Then
				intReturn = Prompt(FBDocs)
				If intReturn = 1 Then
					Dim msgReturn As Integer

					msgReturn = MessageBox.Show("Would you like to convert Documents to PDF?",
												"Convert Documents",
												MessageBoxButtons.YesNo, MessageBoxIcon.Question)
					If msgReturn = Windows.Forms.DialogResult.Yes Then intReturn = 1 Else intReturn = -1
				ElseIf intReturn = 2 Then
					intReturn = 1
				End If
			ElseIf m_EmailToPDF = "2" Then
				intReturn = 1
			End If

			' The Before event is raised after the conversion choice and carries no arguments, so
			' it cannot cancel the email.
			RaiseEvent FB_EmailDocument_Before(FBDocs)

			If intReturn = 1 Then
				blnConvertDocs = True
			End If

			'Check to see if we have a subject
			If Subject = String.Empty Then Subject = My.Resources.File_Viewer_String13

			'Check to see if we have a body
			If Body = String.Empty Then Body = My.Resources.File_Viewer_String12

			If Not FBBusiness.Settings.Filled Then
				FBBusiness.Settings.Fill()
			End If

			'Check to see if we are using the default product name
			If Not String.IsNullOrEmpty(FBBusiness.Settings.GetPropertyValue("SystemName")) Then
				' When SystemName is set and differs from "JalneVan" (ignoring case and
				' surrounding spaces), the system-name templates replace the subject and body,
				' including ones the caller passed.
				If FBBusiness.Settings.GetPropertyValue("SystemName").Trim().ToUpper() <> "JalneVan".ToUpper() Then

					Subject = String.Format(My.Resources.FileViewer_Email_Subject_String, FBBusiness.Settings.GetPropertyValue("SystemName"))
					Body = String.Format(My.Resources.Email_Body_String, FBBusiness.Settings.GetPropertyValue("SystemName"))
				End If

			End If

			' Log audit activity showing that these docs are getting views
			m_FBBusiness.LogActivityAudit(DocIDs, FBEnumerations.ObjectType.Document, m_FBBusiness.LoggedInUser.UserID, Date.Now, _
									   FBEnumerations.ChangeLogType.Email, String.Empty)

			sPassword = String.Empty
			frmPW = New frmSetPassword()


			' The password dialog appears only when zipping. Cancelling it, or not zipping at all,
			' sends with an empty password instead of stopping, and the audit above has already
			' been written by then.
			docReturn = Windows.Forms.DialogResult.Cancel
			If ZipContents Then
				docReturn = frmPW.ShowDialog(Me)
			End If
			If docReturn = Windows.Forms.DialogResult.OK Then
				EMailDocuments(m_Project, m_Files, FBDocs, Subject, Body, ZipContents, _
								m_ShowAnnotations, m_ConvertCOLDToTIFF, frmPW.Password, blnConvertDocs)
			Else
				EMailDocuments(m_Project, m_Files, FBDocs, Subject, Body, ZipContents, _
								m_ShowAnnotations, m_ConvertCOLDToTIFF, String.Empty, blnConvertDocs)
			End If
			' The password form is created even when it is not shown, so it is always disposed
			' here.
			frmPW.Dispose()

			RaiseEvent FB_EmailDocument_After(FBDocs)

		End Sub

		'--------------------------------------------------------------------------------------
		Public Function Prompt(FBDocs As DocumentCollection) As Integer
			'--------------------------------------------------------------------------------------
			'Returns a number describing whether the selection can be converted
			'1 = Convertable (also returned when several documents are selected)
			'2 = Web eform, not convertable
			'0 = None selected or unknown eform type
			If FBDocs Is Nothing OrElse FBDocs.Count = 0 Then
				' Nothing or an empty collection gives 0.
				Return 0
			ElseIf FBDocs.Count > 1 Then 'for mixed types
				' Any selection of more than one document counts as convertible, without looking
				' at the documents' types.
				Return 1
			End If

			Dim FBDoc As Document = FBDocs(0)
			Dim FBEform As Eform

			' Only documents with an HTML-type extension and an eform are inspected further; every
			' other single document returns 1.
			If "HTM,HTML".Contains(FBDoc.Extension.Trim().ToUpper()) AndAlso FBDoc.EformID > 0 Then
				FBEform = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, FBDoc.EformID), Eform)
				Dim eformType As FBEnumerations.EformType = FBEform.Type
				FBEform.Dispose()

				' An eform type other than Web or Structured falls through to return 0.
				Select Case eformType
					Case FBEnumerations.EformType.Web
						Return 2
					Case FBEnumerations.EformType.Structured
						Return 1
				End Select

			Else
				Return 1
			End If

			Return 0

		End Function
		''' <summary>
		''' Exports with annotations following m_ShowAnnotations.
		''' </summary>
		Public Overloads Sub Export(ZipContents As Boolean) Implements iFileViewer.Export
			Export(ZipContents, m_ShowAnnotations)
		End Sub

	End Class

End Namespace
