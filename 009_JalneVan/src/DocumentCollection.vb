' Holds a list of Document objects and feeds it from DataSet rows, disk files or raw bytes.
' Multi-page TIFF input is split into one document per frame, and each frame is re-encoded with
' CCITT4 for 1-bit images or LZW otherwise. The frames share a DocSetGUID so they can be treated
' as one set. Every add path ends in Add(NewItem, Rewire), which raises ItemAdded so a handler can
' cancel, wires the child, then appends it. Fill copies key values from the parent object into the
' filter before the base query runs. SaveAll and PopulateAll queue one thread-pool work item per
' document and share the objResetThread field to wait for them.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Threading
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports JalneVan.Filter

<Serializable()> Public Class DocumentCollection
	Inherits BaseCollection

	'-Events--------------------------------------------------------------------
	Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

	'-Member Variables----------------------------------------------------------
	Private m_Filter As New DocumentFilter
	''' <summary>
	''' Upper bound applied to the process-wide thread pool by SaveAll and PopulateAll; a value of
	''' zero or below leaves the pool limits untouched.
	''' </summary>
	Private m_MaxThreads As Integer = 8
	''' <summary>
	''' One event per document, sized and reassigned by each SaveAll or PopulateAll call; every
	''' worker receives its own event inside an object array.
	''' </summary>
	Private objResetThread() As ManualResetEvent

	'-Methods Exposed-----------------------------------------------------------
	Public Property MaxThreads() As Integer
		Get
			Return m_MaxThreads
		End Get
		Set(ByVal Value As Integer)
			m_MaxThreads = Value
		End Set
	End Property

	Public Shadows Property Filter() As DocumentFilter
		Get
			Return m_Filter
		End Get
		Set(ByVal Value As DocumentFilter)
			m_Filter = Value
		End Set
	End Property

	''' <summary>
	''' Defaults Rewire to True, so the item is wired to this collection before it is appended.
	''' </summary>
	Public Overrides Sub Add(ByVal NewItem As Object)
		Add(NewItem, True)
	End Sub

	''' <summary>
	''' Only Document instances are accepted, and anything else throws. When an ItemAdded handler
	''' sets Cancel, the item is neither wired nor added, and no error is raised.
	''' </summary>
	Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

		Dim bCancel As Boolean = False
		If TypeOf NewItem Is Document Then
			RaiseEvent ItemAdded(DirectCast(NewItem, Document), bCancel)
			If bCancel = False Then
				If Rewire = True Then
					WireChild(DirectCast(NewItem, Base))
				End If
				List.Add(NewItem)
			End If
		Else
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
		End If

	End Sub

	Public Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean, ByVal SplitMultiPage As Boolean)
		Add(NewItem, Rewire, SplitMultiPage, 0)
	End Sub

	''' <summary>
	''' A multi-frame TIFF is split into one document per frame. Input that is not a TIFF, or has
	''' null or empty BinaryData, falls back to a plain Add with the given Rewire.
	''' </summary>
	Public Overloads Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean, ByVal SplitMultiPage As Boolean, ByVal TargetDPI As Integer)
		If SplitMultiPage = False Then
			Add(NewItem, Rewire)
		Else
			If TypeOf NewItem Is Document Then
				Dim objDoc As Document = DirectCast(NewItem, Document)
				If objDoc.BinaryData IsNot Nothing Then
					If objDoc.BinaryData.Length > 0 Then
						If objDoc.IsTIFF Then
							Dim bm As Bitmap = objDoc.GetBITMAP
							Try
							' The first frame dimension is the one used to count and select pages.
							Dim oDimension As New FrameDimension(bm.FrameDimensionsList(0))
							Dim intPageCount As Integer = bm.GetFrameCount(oDimension)
							If intPageCount > 1 Then
								' The set GUID is kept if the document already has one, so a split
								' joins any set it already belongs to.
								If objDoc.DocSetGUID = Guid.Empty Then
									objDoc.DocSetGUID = Guid.NewGuid
								End If
								objDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
								' Example: a 3-page TIFF leaves the original document holding page
								' 0 and adds two new documents for pages 1 and 2. All three share
								' the GUID and have the role Sibling.
								For x As Long = 0 To intPageCount - 1
									bm.SelectActiveFrame(oDimension, x)
									Dim ms As New MemoryStream
									Dim myImageCodecInfo As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
									Dim myEncoderParameters As New EncoderParameters(1)

									' 1-bit images are written with CCITT4 and all other pixel
									' formats with LZW, so each frame stays in a compression that
									' suits its depth.
									If bm.PixelFormat = PixelFormat.Format1bppIndexed Then
										myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionCCITT4, Long))
									Else
										myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionLZW, Long))
									End If

									bm.Save(ms, myImageCodecInfo, myEncoderParameters)

									' Frame 0 replaces the original document's data and reuses
									' that object, which keeps its identity and other fields. It
									' is added through the single-argument Add, so it is always
									' rewired.
									If x = CLng(0) Then
										objDoc.BinaryData = ms.ToArray
										Add(objDoc)
									Else
										' Later frames get a fresh Document carrying the
										' original's filing fields (separator, divider, archive,
										' file, status, batch, project) so they file alongside
										' page 0.
										Dim newDoc As New Document
										newDoc.BinaryData = ms.ToArray
										newDoc.Separator = objDoc.Separator
										newDoc.Divider = objDoc.Divider
										newDoc.Archive = objDoc.Archive
										newDoc.DocSetGUID = objDoc.DocSetGUID
										newDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
										newDoc.Extension = objDoc.Extension
										newDoc.FileID = objDoc.FileID
										newDoc.Status = objDoc.Status
										newDoc.BatchDate = objDoc.BatchDate
										newDoc.RelProjectID = objDoc.RelProjectID
										Add(newDoc)
									End If
								Next
							Else
								' A single-frame TIFF still joins or starts a set and is
								' re-encoded with the same compression rule, then added with the
								' caller's Rewire value.
								If objDoc.DocSetGUID = Guid.Empty Then
									objDoc.DocSetGUID = Guid.NewGuid
								End If
								objDoc.DocSetRole = FBEnumerations.DocSetRole.Sibling
								Dim ms As New MemoryStream
								Dim myImageCodecInfo As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
								Dim myEncoderParameters As New EncoderParameters(1)

								If bm.PixelFormat = PixelFormat.Format1bppIndexed Then
									myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionCCITT4, Long))
								Else
									myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionLZW, Long))
								End If

								bm.Save(ms, myImageCodecInfo, myEncoderParameters)
								objDoc.BinaryData = ms.ToArray
								Add(objDoc, Rewire)
							End If


							Finally
								' The decoded bitmap is released whether splitting succeeds or
								' throws.
								bm.Dispose()
							End Try

						Else
							Add(NewItem, Rewire)
						End If
					Else
						Add(NewItem, Rewire)
					End If
				Else
					Add(NewItem, Rewire)
				End If
			Else
				Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
			End If
		End If
	End Sub

	''' <summary>
	''' Creates, wires and appends an empty Document. It returns Nothing if an ItemAdded handler
	''' cancels, and in that case the collection is unchanged.
	''' </summary>
	Public Function AddNew() As Document
		Dim bCancel As Boolean = False
		Dim objBase As New Document
		RaiseEvent ItemAdded(objBase, bCancel)
		If bCancel = False Then
			WireChild(objBase)
			List.Add(objBase)
			Return objBase
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Does nothing unless fileId is positive and the collection has items. Each document gets the
	''' file ID and is marked Active with project-level routing, then saved one at a time. An empty
	''' separator or divider keeps the document's current value. The result is True in every case.
	''' </summary>
	Public Function FileDocuments(ByVal fileId As Long, ByVal divider As String, ByVal separator As String) As Boolean
		If fileId > 0 AndAlso Count > 0 Then
			For Each doc As Document In Me
				doc.FileID = fileId
				If Not String.IsNullOrEmpty(separator) Then doc.Separator = separator
				If Not String.IsNullOrEmpty(divider) Then doc.Divider = divider
				doc.Status = FBEnumerations.DocumentStatus.Active
				doc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
				doc.Save()
			Next
		End If
		Return True
	End Function

	Public Function AddDocumentFromFile(ByVal FileName As String, Optional ByVal CheckJPEG As Boolean = True) As Long
		Return AddDocumentFromFile(FileName, String.Empty, String.Empty, CheckJPEG)
	End Function

	Public Function AddDocumentFromFile(ByVal FileName As String, ByVal Separator As String, ByVal Divider As String, Optional ByVal CheckJPEG As Boolean = True) As Long
		Return AddDocumentFromFile(FileName, Separator, Divider, String.Empty, CheckJPEG)
	End Function

	Public Function AddDocumentFromFile(ByVal FileName As String, ByVal Separator As String, ByVal Divider As String, ByVal Archive As String, Optional ByVal CheckJPEG As Boolean = True) As Long
		Return AddDocumentFromFile(FileName, Separator, Divider, Archive, False, CheckJPEG)
	End Function

	''' <summary>
	''' Returns how many pages the file yielded. The extension decides between TIFF frame splitting
	''' and a generic disk load.
	''' </summary>
	Public Function AddDocumentFromFile(ByVal FileName As String, ByVal Separator As String, ByVal Divider As String, ByVal Archive As String, ByVal IgnoreErrors As Boolean, Optional ByVal CheckJPEG As Boolean = True) As Long
		Dim strExtension As String = String.Empty
		Try
			' The extension is upper-cased and stripped of its dot, so "scan.tif" gives "TIF". A
			' path that GetExtension rejects is rethrown as a NonLoggableException.
			strExtension = Path.GetExtension(FileName).ToUpper.Trim.Replace(".", String.Empty)
		Catch ex As Exception
			Throw New NonLoggableException("Error in File Path when adding documents from file", ex)
		End Try
		Select Case strExtension
			Case "TIF", "TIFF"
				Dim objBmp As Bitmap
				' CheckJPEG chooses between FBImageUtility.GetBitmap and a direct Bitmap
				' constructor to decode the file.
				If CheckJPEG Then
					objBmp = FBImageUtility.GetBitmap(FileName)
				Else
					objBmp = New Bitmap(FileName)
				End If
				Dim oDimension As New FrameDimension(objBmp.FrameDimensionsList(0))
				Dim intPageCount As Integer = objBmp.GetFrameCount(oDimension)
				If intPageCount > 1 Then
					' One GUID per file groups all pages into a single set.
					Dim docSetGuid As Guid = Guid.NewGuid
					For x As Long = 0 To intPageCount - 1
						Try
							objBmp.SelectActiveFrame(oDimension, x)
							Dim ms As New MemoryStream
							Dim myImageCodecInfo As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
							Dim myEncoderParameters As New EncoderParameters(1)

							If objBmp.PixelFormat = PixelFormat.Format1bppIndexed Then
								myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionCCITT4, Long))
							Else
								myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionLZW, Long))
							End If

							objBmp.Save(ms, myImageCodecInfo, myEncoderParameters)

							Dim newDoc As New Document
							newDoc.BinaryData = ms.ToArray
							newDoc.Separator = Separator
							newDoc.Divider = Divider
							newDoc.Archive = Archive
							newDoc.Extension = strExtension.ToUpper.Trim
							newDoc.DocSetGUID = docSetGuid
							' Page 0 is tagged FirstDoc_Included and every later page Sibling.
							' Example: a 3-page file gives roles FirstDoc_Included, Sibling,
							' Sibling and returns 3.
							newDoc.DocSetRole = IIf(x = CLng(0), FBEnumerations.DocSetRole.FirstDoc_Included, FBEnumerations.DocSetRole.Sibling)
							Add(newDoc)
						Catch ex As Exception
							' With IgnoreErrors set, a failing page is skipped and the loop moves
							' on. The return value is still the frame count, not the number of
							' documents added. Without it, the bitmap is disposed before the
							' exception is wrapped and rethrown.
							If IgnoreErrors = False Then
								objBmp.Dispose()
								Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
							End If
						End Try
					Next
					objBmp.Dispose()
					Return intPageCount
				Else
					' A single-frame TIFF is re-encoded with the same compression rule but gets no
					' set GUID or role. The Finally disposes the bitmap after the Return value is
					' set.
					Try
					objBmp.SelectActiveFrame(oDimension, 0)
					Dim ms As New MemoryStream
					Dim myImageCodecInfo As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
					Dim myEncoderParameters As New EncoderParameters(1)

					If objBmp.PixelFormat = PixelFormat.Format1bppIndexed Then
						myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionCCITT4, Long))
					Else
						myEncoderParameters.Param(0) = New EncoderParameter(Encoder.Compression, CType(EncoderValue.CompressionLZW, Long))
					End If

					objBmp.Save(ms, myImageCodecInfo, myEncoderParameters)

					Dim newDoc As New Document
					newDoc.BinaryData = ms.ToArray
					newDoc.Separator = Separator
					newDoc.Divider = Divider
					newDoc.Archive = Archive
					newDoc.Extension = strExtension.ToUpper.Trim
					Add(newDoc)
					Return 1
					Finally
						objBmp.Dispose()
					End Try
				End If
			Case Else
				' Non-TIFF files are loaded by the document itself. Extension is not set here,
				' unlike the TIFF branches.
				Dim newDoc As New Document
				newDoc.LoadFromDisk(FileName, True)
				newDoc.Separator = Separator
				newDoc.Divider = Divider
				newDoc.Archive = Archive
				Add(newDoc)
				Return 1
		End Select
	End Function

	''' <summary>
	''' Returns the count difference across the add. Example: a 4-page TIFF adds 4 and returns 4,
	''' non-TIFF bytes return 1, and an add cancelled by ItemAdded returns 0.
	''' </summary>
	Public Function AddDocumentFromBytes(ByVal Bytes() As Byte, ByVal Extension As String) As Long
		Dim lngOrgCount As Long = Count
		Dim newDoc As New Document
		newDoc.Extension = Extension
		newDoc.BinaryData = Bytes
		Add(newDoc, True, True)
		Return Count - lngOrgCount
	End Function

	Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Document
		Get
			' An index past the end returns Nothing instead of throwing. A negative index is
			' passed straight to List.
			If index > List.Count - 1 Then
				Return Nothing
			Else
				Return DirectCast(List.Item(index), Document)
			End If
		End Get
	End Property

	''' <summary>
	''' Returns -1 for a Nothing DataSet. Otherwise the collection is cleared and rebuilt from the
	''' first table, and the row count is returned. Columns absent from a row are skipped, so those
	''' properties keep their Document defaults.
	''' </summary>
	Public Overrides Function Populate(ByVal ds As DataSet) As Long
		' Check for nothing ds returned by stored procedures used in code ..........
		If ds Is Nothing Then Return -1
		Clear()
		Dim lngRows As Long = 0
		For Each objRow As DataRow In ds.Tables(0).Rows
			lngRows += 1
			' Each row becomes a new Document added through Add, which raises ItemAdded, and is
			' then filled in place as the last item.
			Add(New Document)
			With Item(Count - 1)
				If FBFunctions.IsValidColumn(objRow, "AnnotationSize") = True Then .AnnotationSize = objRow.Item("AnnotationSize")
				If FBFunctions.IsValidColumn(objRow, "Archive") = True Then .Archive = objRow.Item("Archive")
				If FBFunctions.IsValidColumn(objRow, "ArchiveID") = True Then .ArchiveID = objRow.Item("ArchiveID")
				If FBFunctions.IsValidColumn(objRow, "BatchDate") = True Then .BatchDate = objRow.Item("BatchDate")
				' The flag is accepted whether the column holds numeric 1 or a Boolean True.
				If FBFunctions.IsValidColumn(objRow, "Cleaned") = True Then .Cleaned = IIf(objRow.Item("Cleaned") = 1 Or objRow.Item("Cleaned") = True, True, False)
				If FBFunctions.IsValidColumn(objRow, "DateCreated") = True Then .DateCreated = objRow.Item("DateCreated")
				If FBFunctions.IsValidColumn(objRow, "DateFiled") = True Then .DateFiled = objRow.Item("DateFiled")
				If FBFunctions.IsValidColumn(objRow, "Description") = True Then .Description = objRow.Item("Description")
				If FBFunctions.IsValidColumn(objRow, "Divider") = True Then .Divider = objRow.Item("Divider")
				If FBFunctions.IsValidColumn(objRow, "DocPtr") = True Then .DocPtr = objRow.Item("DocPtr")
				If FBFunctions.IsValidColumn(objRow, "DocumentDate") = True Then .DocumentDate = objRow.Item("DocumentDate")
				If FBFunctions.IsValidColumn(objRow, "DocumentID") = True Then .DocumentID = objRow.Item("DocumentID")
				If FBFunctions.IsValidColumn(objRow, "DocumentSize") = True Then .DocumentSize = objRow.Item("DocumentSize")
				If FBFunctions.IsValidColumn(objRow, "EFormComplete") = True Then .EFormComplete = objRow.Item("EFormComplete")
				If FBFunctions.IsValidColumn(objRow, "EFormDue") = True Then .EFormDue = objRow.Item("EFormDue")
				If FBFunctions.IsValidColumn(objRow, "EformID") = True Then .EformID = objRow.Item("EformID")
				If FBFunctions.IsValidColumn(objRow, "Encrypted") = True Then .Encrypted = IIf(objRow.Item("Encrypted") = 1 Or objRow.Item("Encrypted") = True, True, False)
				If FBFunctions.IsValidColumn(objRow, "Extension") = True Then .Extension = objRow.Item("Extension")
				If FBFunctions.IsValidColumn(objRow, "FileID") = True Then .FileID = objRow.Item("FileID")
				If FBFunctions.IsValidColumn(objRow, "FullText") = True Then .FullText = objRow.Item("FullText")
				If FBFunctions.IsValidColumn(objRow, "LastView") = True Then .LastView = objRow.Item("LastView")
				If FBFunctions.IsValidColumn(objRow, "LockedBy") = True Then .LockedBy = objRow.Item("LockedBy")
				If FBFunctions.IsValidColumn(objRow, "Name") = True Then .Name = objRow.Item("Name")
				If FBFunctions.IsValidColumn(objRow, "Notes") = True Then .Notes = objRow.Item("Notes")
				If FBFunctions.IsValidColumn(objRow, "Pages") = True Then .Pages = objRow.Item("Pages")
				If FBFunctions.IsValidColumn(objRow, "ProcessStepID") = True Then .ProcessStepID = objRow.Item("ProcessStepID")
				If FBFunctions.IsValidColumn(objRow, "RelProjectID") = True Then .RelProjectID = objRow.Item("RelProjectID")
				If FBFunctions.IsValidColumn(objRow, "RemoteID") = True Then .RemoteID = objRow.Item("RemoteID")
				If FBFunctions.IsValidColumn(objRow, "RevDocumentID") = True Then .RevDocumentID = objRow.Item("RevDocumentID")
				If FBFunctions.IsValidColumn(objRow, "Secured") = True Then .Secured = objRow.Item("Secured")
				If FBFunctions.IsValidColumn(objRow, "Separator") = True Then .Separator = objRow.Item("Separator")
				If FBFunctions.IsValidColumn(objRow, "SortOrder") = True Then .SortOrder = objRow.Item("SortOrder")
				If FBFunctions.IsValidColumn(objRow, "Status") = True Then .Status = objRow.Item("Status")
				If FBFunctions.IsValidColumn(objRow, "UserCreated") = True Then .UserCreated = objRow.Item("UserCreated")
				If FBFunctions.IsValidColumn(objRow, "UserFiled") = True Then .UserFiled = objRow.Item("UserFiled")
				If FBFunctions.IsValidColumn(objRow, "UserNameCreated") = True Then .UserNameCreated = objRow.Item("UserNameCreated")
				If FBFunctions.IsValidColumn(objRow, "UserNameFiled") = True Then .UserNameFiled = objRow.Item("UserNameFiled")
				If FBFunctions.IsValidColumn(objRow, "DocSetRole") = True Then .DocSetRole = CInt(objRow.Item("DocSetRole"))
				' The GUID may arrive as a Guid, as text, or as DBNull. A real Guid is cast, text
				' is parsed, and null, unparsable or failing values all become Guid.Empty. A
				' missing column also gives Guid.Empty.
				If FBFunctions.IsValidColumn(objRow, "DocSetGUID") = True Then
					If IsDBNull(objRow.Item("DocSetGUID")) Then
						.DocSetGUID = Guid.Empty
					Else
						Try
							Dim g As New Guid
							If objRow.Item("DocSetGUID").GetType.ToString = g.GetType.ToString Then
								.DocSetGUID = DirectCast(objRow.Item("DocSetGUID"), Guid)
							ElseIf Guid.TryParse(objRow.Item("DocSetGUID"), g) Then
								.DocSetGUID = g
							Else
								.DocSetGUID = Guid.Empty
							End If
						Catch ex As Exception
							.DocSetGUID = Guid.Empty
						End Try
					End If
				Else
					.DocSetGUID = Guid.Empty
				End If
				If FBFunctions.IsValidColumn(objRow, "DocSetCount") = True Then .DocSetCount = objRow.Item("DocSetCount")
				If FBFunctions.IsValidColumn(objRow, "IsRecordDeclared") = True Then .IsRecordDeclared = objRow.Item("IsRecordDeclared")
				If FBFunctions.IsValidColumn(objRow, "SubDividerID") = True Then .SubDividerID = objRow.Item("SubDividerID")
				If FBFunctions.IsValidColumn(objRow, "SubDividerName") = True Then .SubDividerName = objRow.Item("SubDividerName")
				If FBFunctions.IsValidColumn(objRow, "FileInformation") = True Then .FileInformation = objRow.Item("FileInformation")
				If FBFunctions.IsValidColumn(objRow, "ModifiedDate") = True Then .ModifiedDate = objRow.Item("ModifiedDate")
				If FBFunctions.IsValidColumn(objRow, "ModifiedByID") = True Then .ModifiedByID = objRow.Item("ModifiedByID")

				' Loaded rows are marked as unchanged so they are not treated as pending edits.
				.SyncFlag = FBEnumerations.ObjectSyncFlag.None

			End With
		Next
		' The base Populate runs after the items are built, with the same DataSet.
		MyBase.Populate(ds)
		Return lngRows
	End Function

	''' <summary>
	''' Compares each item's ID with the requested value as trimmed, upper-cased strings. It returns
	''' the first match, or Nothing when no item matches.
	''' </summary>
	Public Function FindDocument(ByVal DocumentID As Long) As Document
		Dim objReturn As Document = Nothing
		For Each objCurrent As Document In Me
			If UCase(Trim(objCurrent.ID)) = UCase(Trim(DocumentID)) Then
				objReturn = objCurrent
				Exit For
			End If
		Next

		Return objReturn
	End Function

	Public Overloads Sub Sort()
		' Default ordering is by Divider, then SortOrder within each divider.
		Sort("Divider,SortOrder")
	End Sub

#Region " Filtering "

	''' <summary>
	''' The parent's type decides which filter fields narrow the base query. An Archive or Batch
	''' sets its key plus ProjectID, and a SubDivider sets its ID.
	''' </summary>
	Public Overrides Function Fill() As Long
		Dim objParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
		If TypeOf objParent Is Archive Then
			Dim objArchive As Archive = DirectCast(objParent, Archive)

			m_Filter.ArchiveID = objArchive.ArchiveID
			m_Filter.ProjectID = objArchive.ProjectID
		ElseIf TypeOf objParent Is Batch Then
			Dim objBatch As Batch = DirectCast(objParent, Batch)

			m_Filter.BatchDate = objBatch.BatchDate
			m_Filter.ProjectID = objBatch.ProjectID
		ElseIf TypeOf objParent Is File Then
			Dim objFile As File = DirectCast(objParent, File)
			m_Filter.FileID = objFile.FileID
			' A non-zero FilePtr replaces FileID, so documents are read from the file it points
			' to.
			If objFile.FilePtr <> 0 Then
				m_Filter.FileID = objFile.FilePtr
			End If
		ElseIf TypeOf objParent Is SubDivider Then
			Dim objSubDivider As SubDivider = DirectCast(objParent, SubDivider)

			m_Filter.SubDividerID = objSubDivider.SubDividerId
		ElseIf TypeOf objParent Is Document Then
			Dim objDocument As Document = DirectCast(objParent, Document)

			' A standalone document (role None) filters by its own ID. A document in a set filters
			' by set GUID, which brings back every page of the set.
			If objDocument.DocSetRole = FBEnumerations.DocSetRole.None Then
				m_Filter.DocumentID = objDocument.DocumentID
			Else
				m_Filter.DocSetGUID = objDocument.DocSetGUID.ToString
			End If
		End If

		Dim lngRecords As Long = MyBase.Fill()
		' With ClearOnFill, the filter is replaced after the query so values from this parent do
		' not carry into the next Fill.
		If Filter.ClearOnFill = True Then
			Filter = New DocumentFilter
		End If
		Return lngRecords
	End Function

	''' <summary>
	''' Sets the type metadata the base collection uses; items are data objects and are not saved in
	''' a transaction.
	''' </summary>
	Public Sub New()
		m_ObjectType = FBEnumerations.ObjectType.DocumentCollection
		m_ChildObjectType = FBEnumerations.ObjectType.Document
		m_IsData = True
		m_IsTransactional = False
	End Sub

	''' <summary>
	''' Exceptions from Dispose during finalization are swallowed so the base finalizer still runs.
	''' </summary>
	Protected Overrides Sub Finalize()
		Try
			Dispose(False)
		Catch
		End Try
		MyBase.Finalize()
	End Sub

	''' <summary>
	''' Slot 0 of aBitmaps is never filled; real bitmaps start at index 1. That is why the write
	''' needs Length &gt; 1 and the result is Length - 1. Example: three TIFF documents with one
	''' failing to decode give length 3 and a return of 2.
	''' </summary>
	Public Function SaveToMultiPageTIFF(ByVal FileName As String) As Integer
		Dim aBitmaps(0) As Bitmap
		' An existing file is removed first. If no TIFF page loads, no new file is written, so the
		' old file is simply gone.
		If System.IO.File.Exists(FileName) Then
			System.IO.File.Delete(FileName)
		End If

		For Each objDoc As Document In Me
			' Documents flagged for deletion and non-TIFF documents are left out of the output.
			If objDoc.SyncFlag <> FBEnumerations.ObjectSyncFlag.Delete Then
				If objDoc.IsTIFF Then
					' Image data not yet in memory is loaded before decoding.
					If objDoc.BinaryData Is Nothing Then
						objDoc.PopulateDocument(False)
					End If
					ReDim Preserve aBitmaps(UBound(aBitmaps) + 1)
					Try
						aBitmaps(UBound(aBitmaps)) = objDoc.GetBITMAP
					Catch ex As Exception
						' A bitmap that fails to decode gives back its slot, so the array holds no
						' gap for it.
						ReDim Preserve aBitmaps(UBound(aBitmaps) - 1)
					End Try

				End If
			End If

		Next

		Try
			If aBitmaps.Length > 1 Then
				FBFunctions.SaveToMultiPageTIFF(aBitmaps, FileName)
			End If
		Finally
			' Every bitmap is disposed even if the multi-page write throws; the empty slot 0 is
			' skipped by the Nothing check.
			For Each bmp As Bitmap In aBitmaps
				If bmp IsNot Nothing Then bmp.Dispose()
			Next
		End Try
		Return aBitmaps.Length - 1
	End Function

#End Region

#Region " Saving and Populating Documents "

	Public Event SaveAllComplete(ByVal sender As Object, ByVal e As EventArgs)
	''' <summary>
	''' Saves every document in parallel and blocks until each queued save has set its event, then
	''' raises SaveAllComplete. An empty collection returns at once without raising the event.
	''' </summary>
	Public Sub SaveAll()
		Dim i As Integer
		Dim objDoc As Document

		If Me.Count > 0 Then

			ReDim objResetThread(Me.Count - 1)

			If MaxThreads > 0 Then
				' SetMaxThreads affects the whole process, not only these saves.
				ThreadPool.SetMaxThreads(MaxThreads, MaxThreads)
			End If

			i = 0
			For Each objDoc In Me.Items
				objResetThread(i) = New ManualResetEvent(False)

				' The event is passed wrapped in an object array as the work item's state.
				ThreadPool.QueueUserWorkItem(AddressOf objDoc.SaveAsync, New Object() {objResetThread(i)})

				i += 1
			Next

			' WaitHandle.WaitAll cannot be used on an STA thread or with more than 64 handles. In
			' those cases the events are awaited one at a time, which still ends only after all
			' are set.
			If Thread.CurrentThread.GetApartmentState = ApartmentState.STA OrElse objResetThread.Length > 64 Then
				For Each objWait As System.Threading.WaitHandle In objResetThread
					WaitHandle.WaitAny(New WaitHandle() {objWait})
				Next
			Else
				WaitHandle.WaitAll(objResetThread)
			End If
			' Events are closed only after every wait has returned, so no worker's handle is
			' closed while it is awaited.
			For Each objWait As WaitHandle In objResetThread
				objWait.Close()
			Next
			RaiseEvent SaveAllComplete(Me, New EventArgs)
		End If
	End Sub

	Public Event PopulateAllComplete(ByVal sender As Object, ByVal e As EventArgs)
	''' <summary>
	''' Same flow as SaveAll, but each work item loads a document's content and PopulateAllComplete
	''' is raised at the end. It reassigns the same shared event array.
	''' </summary>
	Public Sub PopulateAll()
		Dim i As Integer
		Dim objDoc As Document

		If Me.Count > 0 Then

			ReDim objResetThread(Me.Count - 1)

			If MaxThreads > 0 Then
				ThreadPool.SetMaxThreads(MaxThreads, MaxThreads)
			End If

			i = 0
			For Each objDoc In Me.Items
				objResetThread(i) = New ManualResetEvent(False)

				ThreadPool.QueueUserWorkItem(AddressOf objDoc.PopulateDocumentAsync, New Object() {objResetThread(i)})

				i += 1
			Next

			' Same STA and 64-handle limit as in SaveAll, handled by waiting on each event in
			' turn.
			If Thread.CurrentThread.GetApartmentState = ApartmentState.STA OrElse objResetThread.Length > 64 Then
				For Each objWait As WaitHandle In objResetThread
					WaitHandle.WaitAny(New WaitHandle() {objWait})
				Next
			Else
				WaitHandle.WaitAll(objResetThread)
			End If
			For Each objWait As WaitHandle In objResetThread
				objWait.Close()
			Next
			RaiseEvent PopulateAllComplete(Me, New EventArgs)
		End If
	End Sub

#End Region

End Class
