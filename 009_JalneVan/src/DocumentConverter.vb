' Copies document data between the Core.Models and JalneVan shapes and turns a JalneVan document
' filter into a Core.Models filter. Each Shared function creates a new target object and fills it
' property by property from its argument, keeping no state between calls. Several properties
' change name on the way (CreatedDate and DateCreated, DocumentSizeInBytes and DocumentSize,
' CreatedByID and UserCreated), and the document-set GUID changes between a string and a Guid.
' Filter ID lists arrive as strings and come out as numeric lists, and entries that do not parse
' are left out.
Imports JalneVan.Document.DocSetRoleEnum
Imports Core.Models
Imports Core.Models.Filters

Public Class DocumentConverter

#Region "Content Conversions"

	''' <summary>
	''' Copies a Core.Models.Document to a FBOM Document object.
	''' </summary>
	''' <param name="document">The document model to copy.</param>
	''' <returns>The created FBOM document</returns>
	Public Shared Function ConvertDocumentModelToFBOM(document As Core.Models.Document) As JalneVan.Document
		' Every property of the new document is set from the model, so its result does not depend
		' on its constructor defaults for the fields listed here.
		Dim fbDoc As New JalneVan.Document
		fbDoc.AllowSaveBinaryData = document.AllowSaveBinaryData
		fbDoc.AnnotationSize = document.AnnotationSize
		fbDoc.Archive = document.Archive
		fbDoc.ArchiveID = document.ArchiveID
		fbDoc.BatchDate = document.BatchDate
		fbDoc.BinaryData = document.BinaryData
		fbDoc.ChunkSize = document.ChunkSize
		fbDoc.Cleaned = document.Cleaned
		fbDoc.CustomSort = document.CustomSort
		fbDoc.DateCreated = document.CreatedDate
		' The model's modified date and modifier ID fill the filed pair here and the modified pair
		' further down, so DateFiled equals ModifiedDate and UserFiled equals ModifiedByID on the
		' result.
		fbDoc.DateFiled = document.ModifiedDate
		fbDoc.UserFiled = document.ModifiedByID
		fbDoc.Description = document.Description
		fbDoc.Divider = document.Divider
		fbDoc.DocPtr = document.DocPtr
		fbDoc.DocSetCount = document.DocSetCount
		' Nothing or an empty string becomes Guid.Empty, while any other text goes through the
		' Guid constructor, which throws a FormatException if the text is not a GUID, so a
		' malformed DocSetGUID stops the whole conversion.
		If Not String.IsNullOrEmpty(document.DocSetGUID) Then
			fbDoc.DocSetGUID = New Guid(document.DocSetGUID)
		Else
			fbDoc.DocSetGUID = Guid.Empty
		End If
		fbDoc.DocSetRole = document.DocSetRole
		fbDoc.DocumentDate = document.DocumentDate
		fbDoc.DocumentID = document.DocumentID
		fbDoc.DocumentSize = document.DocumentSizeInBytes
		fbDoc.EFormComplete = document.EformComplete
		fbDoc.EFormDue = document.EformDue
		fbDoc.EformID = document.EformID
		fbDoc.Encrypted = document.Encrypted
		fbDoc.Extension = document.Extension
		fbDoc.FileID = document.FileID
		fbDoc.FullText = document.FullText
		fbDoc.LastView = document.LastView
		fbDoc.LockedBy = document.LockedBy
		fbDoc.Name = document.Name
		fbDoc.Notes = document.Notes
		fbDoc.Status = document.Status
		fbDoc.ModifiedByID = document.ModifiedByID
		fbDoc.ModifiedDate = document.ModifiedDate
		fbDoc.Pages = document.Pages
		fbDoc.ProcessStepID = document.ProcessStepID
		fbDoc.RemoteID = document.RemoteID
		fbDoc.RevDocumentID = document.RevDocumentID
		fbDoc.Secured = document.Secured
		fbDoc.Separator = document.Separator
		fbDoc.SortOrder = document.SortOrder
		fbDoc.Status = document.Status
		fbDoc.UserCreated = document.CreatedByID
		fbDoc.UserNameCreated = document.UserNameCreated
		Return fbDoc

	End Function

	''' <summary>
	''' Builds a model document from a JalneVan document, reading the filed date and filer back into
	''' ModifiedDate and ModifiedByID. It also copies RelProjectID, SaveStyle and IsRecordDeclared,
	''' which the forward conversion does not set, and it does not set CreatedByID or DocSetCount.
	''' </summary>
	Public Shared Function ConvertFBOMToDocumentModel(document As JalneVan.Document) As Core.Models.Document
		Dim fbDoc As New Core.Models.Document
		fbDoc.AllowSaveBinaryData = document.AllowSaveBinaryData
		fbDoc.AnnotationSize = document.AnnotationSize
		fbDoc.Archive = document.Archive
		fbDoc.ArchiveID = document.ArchiveID
		fbDoc.BatchDate = document.BatchDate
		fbDoc.BinaryData = document.BinaryData
		fbDoc.ChunkSize = document.ChunkSize
		fbDoc.Cleaned = document.Cleaned
		fbDoc.CustomSort = document.CustomSort
		fbDoc.CreatedDate = document.DateCreated
		fbDoc.ModifiedDate = document.DateFiled
		fbDoc.ModifiedByID = document.UserFiled
		fbDoc.Description = document.Description
		fbDoc.Divider = document.Divider
		fbDoc.DocPtr = document.DocPtr
		' The Guid always becomes its text form, so the model never gets an empty DocSetGUID from
		' here, and Guid.Empty becomes its zero text, which the forward conversion parses back to
		' Guid.Empty.
		fbDoc.DocSetGUID = document.DocSetGUID.ToString()

		fbDoc.DocSetRole = document.DocSetRole
		fbDoc.DocumentDate = document.DocumentDate
		fbDoc.DocumentID = document.DocumentID
		fbDoc.DocumentSizeInBytes = document.DocumentSize
		fbDoc.EformComplete = document.EFormComplete
		fbDoc.EformDue = document.EFormDue
		fbDoc.EformID = document.EformID
		fbDoc.Encrypted = document.Encrypted
		fbDoc.Extension = document.Extension
		fbDoc.FileID = document.FileID
		fbDoc.FullText = document.FullText
		fbDoc.DocumentID = document.DocumentID
		fbDoc.LastView = document.LastView
		fbDoc.LockedBy = document.LockedBy
		fbDoc.Name = document.Name
		fbDoc.Notes = document.Notes
		fbDoc.Pages = document.Pages
		fbDoc.ProcessStepID = document.ProcessStepID
		fbDoc.RelProjectID = document.RelProjectID
		fbDoc.RemoteID = document.RemoteID
		fbDoc.RevDocumentID = document.RevDocumentID
		fbDoc.SaveStyle = document.SaveStyle
		fbDoc.Secured = document.Secured
		fbDoc.Separator = document.Separator
		fbDoc.SortOrder = document.SortOrder
		fbDoc.Status = document.Status
		fbDoc.UserNameCreated = document.UserNameCreated
		fbDoc.IsRecordDeclared = document.IsRecordDeclared
		Return fbDoc
	End Function

	''' <summary>
	''' Builds a model filter from a JalneVan filter. Scalar criteria are copied directly, a few
	''' under new names such as DocumentRevID to RevDocumentID, and every string ID list is parsed
	''' into a numeric list.
	''' </summary>
	Public Shared Function Convert_FBOMFilter_To_ModelsFilter(fbomFilter As JalneVan.Filter.DocumentFilter) As Core.Models.Filters.DocumentFilter
		Dim fbFilter As New Core.Models.Filters.DocumentFilter
		fbFilter.ArchiveID = fbomFilter.ArchiveID
		fbFilter.BatchDate = fbomFilter.BatchDate
		fbFilter.ChangedSinceLastArchive = fbomFilter.ChangedSinceLastArchive
		fbFilter.DateCreatedFrom = fbomFilter.DateCreatedFrom
		fbFilter.DateCreatedTo = fbomFilter.DateCreatedTo
		fbFilter.DateFiledFrom = fbomFilter.DateFiledFrom
		fbFilter.DateFiledTo = fbomFilter.DateFiledTo
		fbFilter.Divider = fbomFilter.Divider
		fbFilter.DocPtr = fbomFilter.DocPtr
		fbFilter.DocSetGUID = fbomFilter.DocSetGUID
		fbFilter.DocSetRole = fbomFilter.DocSetRole
		fbFilter.DocumentID = fbomFilter.DocumentID
		fbFilter.DocumentName = fbomFilter.DocumentName
		fbFilter.RevDocumentID = fbomFilter.DocumentRevID
		fbFilter.FileID = fbomFilter.FileID
		fbFilter.IsMasterSheet = fbomFilter.IsMasterSheet
		fbFilter.LastViewFrom = fbomFilter.LastViewFrom
		fbFilter.LastViewTo = fbomFilter.LastViewTo
		fbFilter.LockedBy = fbomFilter.LockedByUserID
		fbFilter.LoggedInUser = fbomFilter.LoggedInUserID
		' Only strings that Long.TryParse accepts are kept and then parsed again, so {"12", "abc",
		' "7"} gives {12, 7}, and null entries or entries with stray characters are left out
		' rather than raising an error.
		fbFilter.LoggedInUserProjectIDs = (From str In fbomFilter.LoggedInUserProjectIDs
										   Let isLong = Long.TryParse(str, 0)
										   Where isLong
										   Select Long.Parse(str)).ToList()
		' Integer.TryParse also rejects values outside the Int32 range, so "3000000000" is left
		' out of this list even though it is numeric.
		fbFilter.MultiFileIDs = (From str In fbomFilter.MultiFileIDs
								 Let isInt = Integer.TryParse(str, 0)
								 Where isInt
								 Select Integer.Parse(str)).ToList()
		fbFilter.MultiStatusIDs = (From str In fbomFilter.MultiStatusIDs
								   Let isInt = Integer.TryParse(str, 0)
								   Where isInt
								   Select Integer.Parse(str)).ToList()
		fbFilter.MultiUserCreatedIDs = (From str In fbomFilter.MultiUserCreatedIDs
										Let isInt = Integer.TryParse(str, 0)
										Where isInt
										Select Integer.Parse(str)).ToList()
		fbFilter.MultiUserFiledIDs = (From str In fbomFilter.MultiUserFiledIDs
									  Let isInt = Integer.TryParse(str, 0)
									  Where isInt
									  Select Integer.Parse(str)).ToList()
		fbFilter.NotRoutedBy = fbomFilter.NotRoutedBy
		fbFilter.PopulateBinary = fbomFilter.PopulateBinary
		fbFilter.PrefetchFullText = fbomFilter.PrefetchFullText
		fbFilter.ProjectID = fbomFilter.ProjectID
		fbFilter.RangeBegin = fbomFilter.RangeBegin
		fbFilter.RangeLength = fbomFilter.RangeLength
		fbFilter.RelProjectID = fbomFilter.RelProjectID
		fbFilter.ReportColumnFrom = fbomFilter.ReportColumnFrom
		fbFilter.ReportColumnTo = fbomFilter.ReportColumnTo
		fbFilter.ReportDateFrom = fbomFilter.ReportDateFrom
		fbFilter.ReportDateTo = fbomFilter.ReportDateTo
		fbFilter.ReportFieldType = fbomFilter.ReportFieldType
		fbFilter.ReportNumericFrom = fbomFilter.ReportNumericFrom
		fbFilter.ReportNumericTo = fbomFilter.ReportNumericTo
		fbFilter.ReportText = fbomFilter.ReportText
		fbFilter.RoutedUserID = fbomFilter.RoutedUserID
		fbFilter.Separator = fbomFilter.Separator
		fbFilter.Sort = fbomFilter.Sort
		fbFilter.Status = fbomFilter.Status
		fbFilter.SubDividerID = fbomFilter.SubDividerID
		fbFilter.UserCreated = fbomFilter.UserCreated
		fbFilter.UserFiled = fbomFilter.UserFiled
		fbFilter.WithoutEFormID = fbomFilter.WithoutEFormID

		Dim dFilter As Core.Models.Filters.DocumentFilter = fbFilter
		' MultiIDs starts as a fresh list, so it holds only the values parsed from the source
		' filter. A single TryParse both tests each entry and supplies its value, with the same
		' outcome as the queries above: {"5", "", "x9"} gives {5}.
		dFilter.MultiIDs = New List(Of Integer)
		For Each s As String In fbomFilter.MultiIDs
			Dim intValue As Integer
			If Integer.TryParse(s, intValue) Then
				dFilter.MultiIDs.Add(intValue)
			End If
		Next

		' The returned filter carries the parsed MultiIDs together with every property set above.
		Return dFilter
	End Function
#End Region

End Class
