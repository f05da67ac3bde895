' Builds stored-procedure commands that list files, subdividers, checklist definitions, file
' comments, labels, relations and security entries, and turns each into a DataSet through
' FillDataSet_Int. ApplyFileFilter is the shared builder for the large file search: it binds the
' filter's properties to named inputs of FB_Files_List, and both GetCollection_Files and the
' search branch of GetCollection_SubDividers rely on it. The other list methods build their own
' smaller parameter sets on the inherited MDataConn connection. Multi-value filter lists are
' flattened into delimited strings before being sent. Each command lives in a Using block, so it
' is disposed once the filled DataSet has been returned.
Imports System.CodeDom
Imports System.Data.SqlClient
Imports Core.DAL
Imports JalneVan.Exceptions
Imports JalneVan.Filter
Imports JalneVan.Globals
Imports JalneVan.Interfaces
Imports SecurityInfo = JalneVan.Data.Information.SecurityInfo
Imports System.Security.Permissions
Imports FBEnumerations = JalneVan.Globals.Enumerations

Namespace Data
	Partial Public Class SQL_7_5
		Inherits BaseData

#Region " Data Connector Declarations "


#End Region


#Region " Filter "

        ''' <summary>
        ''' Configures the caller's command as the FB_Files_List procedure and adds every input.
        ''' With CommandType.StoredProcedure, values are matched to the procedure by parameter name,
        ''' so the names here must match the procedure's declaration exactly. The filter and its
        ''' FullText, MultiKeys, MultiIDs, MultiStatusID and MultiUserID members are dereferenced
        ''' with no null check, so a Nothing value in any of them throws before the command runs.
        ''' </summary>
        Private Sub ApplyFileFilter(ByVal sqlCmd As SqlCommand, ByVal filter As IFileFilter)
            'Setup the object.
            sqlCmd.Connection = MDataConn
            sqlCmd.CommandTimeout = MCommandTimeout
            sqlCmd.CommandType = CommandType.StoredProcedure
            sqlCmd.CommandText = "FB_Files_List"

            ' Range values are passed through unchanged with no validation here, so zero or
            ' negative numbers reach the procedure exactly as the filter holds them.
            sqlCmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            sqlCmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            sqlCmd.Parameters("RangeBegin").Value = filter.RangeBegin

            sqlCmd.Parameters.Add("RangeLength", SqlDbType.Int)
            sqlCmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            sqlCmd.Parameters("RangeLength").Value = filter.RangeLength

            ' For variable-length types the Size sets the most that is sent to the server, so a
            ' sort string longer than 2000 characters is cut off rather than rejected.
            sqlCmd.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
            sqlCmd.Parameters("Sort").Direction = ParameterDirection.Input
            sqlCmd.Parameters("Sort").Value = filter.Sort

            sqlCmd.Parameters.Add("Status", SqlDbType.Int)
            sqlCmd.Parameters("Status").Direction = ParameterDirection.Input
            sqlCmd.Parameters("Status").Value = filter.Status

            sqlCmd.Parameters.Add("UserID", SqlDbType.Int)
            sqlCmd.Parameters("UserID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("UserID").Value = filter.UserID

            sqlCmd.Parameters.Add("ProjectID", SqlDbType.Int)
            sqlCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("ProjectID").Value = filter.ProjectID

            sqlCmd.Parameters.Add("FileID", SqlDbType.Int)
            sqlCmd.Parameters("FileID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("FileID").Value = filter.FileID

            sqlCmd.Parameters.Add("FilePtr", SqlDbType.Int)
            sqlCmd.Parameters("FilePtr").Direction = ParameterDirection.Input
            sqlCmd.Parameters("FilePtr").Value = filter.FilePtr

            sqlCmd.Parameters.Add("RemoteID", SqlDbType.Int)
            sqlCmd.Parameters("RemoteID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("RemoteID").Value = filter.RemoteID

            sqlCmd.Parameters.Add("BoxID", SqlDbType.Int)
            sqlCmd.Parameters("BoxID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("BoxID").Value = filter.BoxID

            sqlCmd.Parameters.Add("AuditID", SqlDbType.Int)
            sqlCmd.Parameters("AuditID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("AuditID").Value = filter.AuditID

            ' Date bounds go out as SQL DateTime, so a value outside that type's range makes the
            ' command fail when it is executed, not when it is added here.
            sqlCmd.Parameters.Add("DestructionDateFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DestructionDateFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DestructionDateFrom").Value = filter.DestructionDateFrom

            sqlCmd.Parameters.Add("DestructionDateTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DestructionDateTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DestructionDateTo").Value = filter.DestructionDateTo

            sqlCmd.Parameters.Add("DateChangedFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DateChangedFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DateChangedFrom").Value = filter.DateChangedFrom

            sqlCmd.Parameters.Add("DateChangedTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DateChangedTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DateChangedTo").Value = filter.DateChangedTo

            sqlCmd.Parameters.Add("DateCreatedFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DateCreatedFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DateCreatedFrom").Value = filter.DateCreatedFrom

            sqlCmd.Parameters.Add("DateCreatedTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DateCreatedTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DateCreatedTo").Value = filter.DateCreatedTo

            sqlCmd.Parameters.Add("DocDateCreatedFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateCreatedFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateCreatedFrom").Value = filter.DocDateCreatedFrom

            sqlCmd.Parameters.Add("DocDateCreatedTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateCreatedTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateCreatedTo").Value = filter.DocDateCreatedTo

            sqlCmd.Parameters.Add("DocDateChangedFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateChangedFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateChangedFrom").Value = filter.DocDateChangedFrom

            sqlCmd.Parameters.Add("DocDateChangedTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateChangedTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateChangedTo").Value = filter.DocDateChangedTo

            sqlCmd.Parameters.Add("DocDateFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateFrom").Value = filter.DocDateFrom

            sqlCmd.Parameters.Add("DocDateTo", SqlDbType.DateTime)
            sqlCmd.Parameters("DocDateTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocDateTo").Value = filter.DocDateTo

            sqlCmd.Parameters.Add("LabelPrintedFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("LabelPrintedFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("LabelPrintedFrom").Value = filter.LabelPrintedFrom

            sqlCmd.Parameters.Add("LabelPrintedTo", SqlDbType.DateTime)
            sqlCmd.Parameters("LabelPrintedTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("LabelPrintedTo").Value = filter.LabelPrintedTo

            ' The procedure's BatchDateFrom and BatchDateTo are fed from the filter's BatchFrom
            ' and BatchTo, so renaming either side needs both kept in step.
            sqlCmd.Parameters.Add("BatchDateFrom", SqlDbType.DateTime)
            sqlCmd.Parameters("BatchDateFrom").Direction = ParameterDirection.Input
            sqlCmd.Parameters("BatchDateFrom").Value = filter.BatchFrom

            sqlCmd.Parameters.Add("BatchDateTo", SqlDbType.DateTime)
            sqlCmd.Parameters("BatchDateTo").Direction = ParameterDirection.Input
            sqlCmd.Parameters("BatchDateTo").Value = filter.BatchTo

            sqlCmd.Parameters.Add("Separator", SqlDbType.VarChar, 2000)
            sqlCmd.Parameters("Separator").Direction = ParameterDirection.Input
            sqlCmd.Parameters("Separator").Value = filter.Separator

            sqlCmd.Parameters.Add("Divider", SqlDbType.VarChar, 2000)
            sqlCmd.Parameters("Divider").Direction = ParameterDirection.Input
            sqlCmd.Parameters("Divider").Value = filter.Divider

            sqlCmd.Parameters.Add("Archive", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("Archive").Direction = ParameterDirection.Input
            sqlCmd.Parameters("Archive").Value = filter.Archive

            sqlCmd.Parameters.Add("ArchiveID", SqlDbType.Int)
            sqlCmd.Parameters("ArchiveID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("ArchiveID").Value = filter.ArchiveID

            sqlCmd.Parameters.Add("Clipboard", SqlDbType.Bit)
            sqlCmd.Parameters("Clipboard").Direction = ParameterDirection.Input
            ' The Boolean is turned into 1 or 0 explicitly for the Bit parameter, unlike
            ' IncludeEmptyFiles further down, which is passed as is.
            sqlCmd.Parameters("Clipboard").Value = IIf(filter.Clipboard = True, 1, 0)

            sqlCmd.Parameters.Add("FullText", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("FullText").Direction = ParameterDirection.Input
            ' A leading tilde marks the alternate full-text mode: it is stripped from the text,
            ' and FullTextMode below is set to 1. For example, "~invoice" sends FullText "invoice"
            ' with mode 1, while "invoice" sends "invoice" with mode 0.
            If filter.FullText.StartsWith("~") Then
                sqlCmd.Parameters("FullText").Value = filter.FullText.Substring(1)
            Else
                sqlCmd.Parameters("FullText").Value = filter.FullText
            End If

            sqlCmd.Parameters.Add("FullTextMode", SqlDbType.Int)
            sqlCmd.Parameters("FullTextMode").Direction = ParameterDirection.Input
            ' The same StartsWith test is repeated so that the mode always agrees with whether the
            ' tilde was removed above.
            sqlCmd.Parameters("FullTextMode").Value = IIf(filter.FullText.StartsWith("~"), 1, 0)

            sqlCmd.Parameters.Add("MultiKey", SqlDbType.VarChar, 2000)
            sqlCmd.Parameters("MultiKey").Direction = ParameterDirection.Input
            ' Every key is followed by a carriage return and line feed, including the last one.
            ' Keys "A" and "B" become "A", CRLF, "B", CRLF, and an empty list sends an empty
            ' string.
            Dim MultiKeys As String = String.Empty
            For i As Integer = 0 To filter.MultiKeys.Count - 1
                MultiKeys = MultiKeys & filter.MultiKeys.Item(i) & Chr(13) & Chr(10)
            Next
            sqlCmd.Parameters("MultiKey").Value = MultiKeys

            sqlCmd.Parameters.Add("FileNotes", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("FileNotes").Direction = ParameterDirection.Input
            sqlCmd.Parameters("FileNotes").Value = filter.FileNotes

            sqlCmd.Parameters.Add("DocNames", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("DocNames").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocNames").Value = filter.DocNames

            sqlCmd.Parameters.Add("DocNotes", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("DocNotes").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocNotes").Value = filter.DocNotes

            sqlCmd.Parameters.Add("AnnotationText", SqlDbType.VarChar, 250)
            sqlCmd.Parameters("AnnotationText").Direction = ParameterDirection.Input
            sqlCmd.Parameters("AnnotationText").Value = filter.AnnotationText

            sqlCmd.Parameters.Add("DocsChangedSinceLastArchive", SqlDbType.Int)
            sqlCmd.Parameters("DocsChangedSinceLastArchive").Direction = ParameterDirection.Input
            sqlCmd.Parameters("DocsChangedSinceLastArchive").Value = filter.DocsChangedSinceLastArchive

            ' All twenty FieldN and FieldNTo pairs are always added, 40 VarChar(8000) inputs in
            ' total, using the filter's 1-based indexes from 1 to 20.
            For i As Integer = 1 To 20
                sqlCmd.Parameters.Add("Field" & i.ToString, SqlDbType.VarChar, 8000)
                sqlCmd.Parameters("Field" & i.ToString).Direction = ParameterDirection.Input
                sqlCmd.Parameters("Field" & i.ToString).Value = filter.Field(i)

                sqlCmd.Parameters.Add("Field" & i.ToString & "To", SqlDbType.VarChar, 8000)
                sqlCmd.Parameters("Field" & i.ToString & "To").Direction = ParameterDirection.Input
                sqlCmd.Parameters("Field" & i.ToString & "To").Value = filter.FieldTo(i)
            Next


            ' LISearch is added only when at least one LIField or LIFieldTo value among indexes 1
            ' to 20 is non-empty. The scan stops at the first such index. An exception while
            ' reading an index is swallowed, so that index counts as empty.
            Dim LISearchCreated As Boolean = False
            For i As Integer = 1 To 20
                Try
                    ' Both the from and to sides are checked, so a search with only an upper
                    ' bound, such as LIFieldTo(3), still turns the flag on.
                    If (filter.LIField(i) IsNot Nothing AndAlso filter.LIField(i).Length > 0) OrElse (filter.LIFieldTo(i) IsNot Nothing AndAlso filter.LIFieldTo(i).Length > 0) Then
                        sqlCmd.Parameters.Add("LISearch", SqlDbType.Bit)
                        sqlCmd.Parameters("LISearch").Direction = ParameterDirection.Input
                        sqlCmd.Parameters("LISearch").Value = 1
                        LISearchCreated = True
                        Exit For
                    End If
                Catch
                End Try
            Next
            ' When no LI value is set, neither LISearch nor any LIField parameter is sent, so the
            ' procedure falls back on its own defaults for them. If it declares no default for one
            ' of them, execution fails. This second loop has no Try, so an exception from
            ' LIField(i) here reaches the caller.
            If (LISearchCreated = True) Then
                For i As Integer = 1 To 20

                    sqlCmd.Parameters.Add("LIField" & i.ToString, SqlDbType.VarChar, 8000)
                    sqlCmd.Parameters("LIField" & i.ToString).Direction = ParameterDirection.Input
                    sqlCmd.Parameters("LIField" & i.ToString).Value = filter.LIField(i)

                    sqlCmd.Parameters.Add("LIField" & i.ToString & "To", SqlDbType.VarChar, 8000)
                    sqlCmd.Parameters("LIField" & i.ToString & "To").Direction = ParameterDirection.Input
                    sqlCmd.Parameters("LIField" & i.ToString & "To").Value = filter.LIFieldTo(i)
                Next
            End If

            ' String.Join puts commas only between items, so IDs 4, 7 and 9 become "4,7,9" with no
            ' trailing comma. The other list methods build their strings with a comma after every
            ' item.
            sqlCmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            sqlCmd.Parameters("MultiID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("MultiID").Value = String.Join(",", filter.MultiIDs.ToArray())

            sqlCmd.Parameters.Add("NotRoutedBy", SqlDbType.Int)
            sqlCmd.Parameters("NotRoutedBy").Direction = ParameterDirection.Input
            sqlCmd.Parameters("NotRoutedBy").Value = filter.NotRoutedBy

            sqlCmd.Parameters.Add("WithoutEFormID", SqlDbType.Int)
            sqlCmd.Parameters("WithoutEFormID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("WithoutEFormID").Value = filter.WithoutEFormID

            ' Status IDs and user IDs below are flattened the same way as MultiID, so an empty
            ' list sends an empty string.
            sqlCmd.Parameters.Add("MultiStatusID", SqlDbType.VarChar, 4000)
            sqlCmd.Parameters("MultiStatusID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("MultiStatusID").Value = String.Join(",", filter.MultiStatusID.ToArray())

            sqlCmd.Parameters.Add("SearchMode", SqlDbType.Int)
            sqlCmd.Parameters("SearchMode").Direction = ParameterDirection.Input
            ' SearchMode is read from the filter here, so any caller that needs a particular mode
            ' must set it before calling this method, as the subdivider search does.
            sqlCmd.Parameters("SearchMode").Value = filter.SearchMode

            sqlCmd.Parameters.Add("SubDivider", SqlDbType.VarChar, 2000)
            sqlCmd.Parameters("SubDivider").Direction = ParameterDirection.Input
            sqlCmd.Parameters("SubDivider").Value = filter.SubDivider

            sqlCmd.Parameters.Add("IncludeEmptyFiles", SqlDbType.Bit)
            sqlCmd.Parameters("IncludeEmptyFiles").Direction = ParameterDirection.Input
            sqlCmd.Parameters("IncludeEmptyFiles").Value = filter.IncludeEmptyFiles

            sqlCmd.Parameters.Add("MultiUserID", SqlDbType.VarChar, 4000)
            sqlCmd.Parameters("MultiUserID").Direction = ParameterDirection.Input
            sqlCmd.Parameters("MultiUserID").Value = String.Join(",", filter.MultiUserID.ToArray())

        End Sub

		''' <summary>
		''' Picks between two procedures. If the filter names a subdivider or file with an ID above
		''' zero, FB_SubDivider_List is run with just those two IDs. Otherwise the full file search
		''' runs in subdivider mode. For example, SubDividerID 0 with FileID 12 takes the direct
		''' list, while both IDs at 0 take the search path.
		''' </summary>
		Public Overrides Function GetCollection_SubDividers(ByVal subDividers As SubDividerCollection) As DataSet
			Using sqlCmd As New SqlCommand
				' The test is strictly greater than zero, so negative IDs are handled like zero
				' and lead to the full search.
				If subDividers.Filter.SubDividerID > 0 OrElse subDividers.Filter.FileID > 0 Then
					'Setup the object.
					sqlCmd.Connection = MDataConn
					sqlCmd.CommandTimeout = MCommandTimeout
					sqlCmd.CommandType = CommandType.StoredProcedure
					sqlCmd.CommandText = "FB_SubDivider_List"

					sqlCmd.Parameters.Add("SubDividerID", SqlDbType.Int)
					sqlCmd.Parameters("SubDividerID").Direction = ParameterDirection.Input
					sqlCmd.Parameters("SubDividerID").Value = subDividers.Filter.SubDividerID

					sqlCmd.Parameters.Add("FileID", SqlDbType.Int)
					sqlCmd.Parameters("FileID").Direction = ParameterDirection.Input
					sqlCmd.Parameters("FileID").Value = subDividers.Filter.FileID

				Else
					' This writes to the caller's own filter object, so the changed SearchMode is
					' still there after the call returns. It has to happen before ApplyFileFilter,
					' because that method copies filter.SearchMode into its parameter.
					subDividers.Filter.SearchMode = FBEnumerations.SearchMode.SubDividerSearch

					ApplyFileFilter(sqlCmd, subDividers.Filter)
				End If

				' Both branches share the same fill and table naming. The first table is named
				' SubDividers through the fill call. The second and third result sets are renamed
				' only if they exist, so a procedure returning fewer tables does not cause an
				' index error.
				Dim ds As DataSet = FillDataSet_Int(sqlCmd, subDividers.Filter, "SubDividers", 86030, My.Resources.ErrorMsgs_SQL.Populating_SubDividers)
				If (ds.Tables.Count >= 2) Then ds.Tables(1).TableName = "TotalCount"
				If (ds.Tables.Count >= 3) Then ds.Tables(2).TableName = "FullTextDocumentIDs"

				Return ds
			End Using

		End Function

		''' <summary>
		''' Runs the same FB_Files_List search as the subdivider path but leaves SearchMode as the
		''' caller set it. The extra result tables are labeled TotalCount and FullTextDocumentIDs
		''' when present.
		''' </summary>
		Public Overrides Function GetCollection_Files(ByVal files As FileCollection) As DataSet
			Using sqlCmd As New SqlCommand
				ApplyFileFilter(sqlCmd, files.Filter)

				Dim ds As DataSet = FillDataSet_Int(sqlCmd, files.Filter, "Files", 5001, My.Resources.ErrorMsgs_SQL.Populating_Files)
				If (ds.Tables.Count >= 2) Then ds.Tables(1).TableName = "TotalCount"
				If (ds.Tables.Count >= 3) Then ds.Tables(2).TableName = "FullTextDocumentIDs"

				Return ds
			End Using

		End Function

		''' <summary>
		''' Lists checklist definitions by project, single ID or a set of IDs. Each ID is followed
		''' by a comma, so IDs 3 and 5 give "3,5," and an empty list gives an empty string.
		''' </summary>
		Public Overrides Function GetCollection_ChecklistDefs(ByVal checklistDef As ChecklistDefCollection) As DataSet
			Using sqlCmd As New SqlCommand
				'Setup the object.
				sqlCmd.Connection = MDataConn
				sqlCmd.CommandTimeout = MCommandTimeout
				sqlCmd.CommandType = CommandType.StoredProcedure
				sqlCmd.CommandText = "FB_ChecklistDef_List"

				sqlCmd.Parameters.Add("ProjectID", SqlDbType.Int)
				sqlCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("ProjectID").Value = checklistDef.Filter.ProjectID

				sqlCmd.Parameters.Add("ChecklistDefID", SqlDbType.Int)
				sqlCmd.Parameters("ChecklistDefID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("ChecklistDefID").Value = checklistDef.Filter.ChecklistDefID

				sqlCmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				sqlCmd.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim MultiId As String = String.Empty
				For i As Integer = 0 To checklistDef.Filter.MultiIDs.Count - 1
					MultiId = MultiId & checklistDef.Filter.MultiIDs.Item(i) & ","
				Next
				sqlCmd.Parameters("MultiID").Value = MultiId

                ' The DataSet from FillDataSet_Int is returned as is, with no extra table
                ' renaming, unlike the file and subdivider searches.
                Return FillDataSet_Int(sqlCmd, checklistDef.Filter, "FileChecks", 24001, My.Resources.ErrorMsgs_SQL.Populating_CheckListDefs)

			End Using

		End Function

		''' <summary>
		''' Lists file comments, filtered by a single comment ID and by the owning file ID. Both
		''' values are sent as they stand, and the filtering itself happens in the procedure.
		''' </summary>
		Public Overrides Function GetCollection_FileComments(ByVal fileComments As FileCommentCollection) As DataSet
			Using sqlCmd As New SqlCommand
				'Setup the object.
				sqlCmd.Connection = MDataConn
				sqlCmd.CommandTimeout = MCommandTimeout
				sqlCmd.CommandType = CommandType.StoredProcedure
				sqlCmd.CommandText = "FB_FileComment_List"

				sqlCmd.Parameters.Add("FileCommentID", SqlDbType.Int)
				sqlCmd.Parameters("FileCommentID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileCommentID").Value = fileComments.Filter.FileCommentID

				sqlCmd.Parameters.Add("FileID", SqlDbType.Int)
				sqlCmd.Parameters("FileID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileID").Value = fileComments.Filter.FileID

                Return FillDataSet_Int(sqlCmd, fileComments.Filter, "FileComments", 90001, My.Resources.ErrorMsgs_SQL.Populating_FileComments)
			End Using

		End Function

		''' <summary>
		''' Lists file labels by label ID, file ID or a comma-terminated set of label IDs, built the
		''' same way as the checklist list.
		''' </summary>
		Public Overrides Function GetCollection_FileLabels(ByVal fileLabels As FileLabelCollection) As DataSet
			Using sqlCmd As New SqlCommand
				'Setup the object.
				sqlCmd.Connection = MDataConn
				sqlCmd.CommandTimeout = MCommandTimeout
				sqlCmd.CommandType = CommandType.StoredProcedure
				sqlCmd.CommandText = "FB_FileLabel_List"

				sqlCmd.Parameters.Add("FileLabelID", SqlDbType.Int)
				sqlCmd.Parameters("FileLabelID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileLabelID").Value = fileLabels.Filter.FileLabelID

				sqlCmd.Parameters.Add("FileID", SqlDbType.Int)
				sqlCmd.Parameters("FileID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileID").Value = fileLabels.Filter.FileID

				sqlCmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				sqlCmd.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim MultiID As String = String.Empty
				For i As Integer = 0 To fileLabels.Filter.MultiIDs.Count - 1
					' Each ID is followed by a comma, so IDs 8 and 2 become "8,2,".
					MultiID = MultiID & fileLabels.Filter.MultiIDs.Item(i) & ","
				Next
				sqlCmd.Parameters("MultiID").Value = MultiID

                Return FillDataSet_Int(sqlCmd, fileLabels.Filter, "FileLabels", 32001, My.Resources.ErrorMsgs_SQL.Populating_FileLabels)

			End Using

		End Function

		''' <summary>
		''' Lists file relations with paging and sorting inputs. No CommandTimeout is set, so this
		''' command keeps the SqlCommand default of 30 seconds instead of MCommandTimeout.
		''' </summary>
		Public Overrides Function GetCollection_FileRelations(ByVal fileRelations As FileRelationCollection) As DataSet
			Using sqlCmd As New SqlCommand
				'Setup the object.
				sqlCmd.Connection = MDataConn
				sqlCmd.CommandType = CommandType.StoredProcedure
				sqlCmd.CommandText = "FB_FileRelations_List"

				sqlCmd.Parameters.Add("FileRelationID", SqlDbType.Int)
				sqlCmd.Parameters("FileRelationID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileRelationID").Value = fileRelations.Filter.FileRelationID

				sqlCmd.Parameters.Add("ProjectID", SqlDbType.Int)
				sqlCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("ProjectID").Value = fileRelations.Filter.ProjectID

				' Related project IDs and MultiID are each built with a comma after every item, so
				' projects 1 and 4 give "1,4,". An empty collection gives an empty string.
				Dim RelatedProjectIds As String = ""
				sqlCmd.Parameters.Add("RelatedProjectIDs", SqlDbType.VarChar, 4000)
				sqlCmd.Parameters("RelatedProjectIDs").Direction = ParameterDirection.Input
				For i As Integer = 0 To fileRelations.Filter.RelatedProjectIDs.Count - 1
					RelatedProjectIds = RelatedProjectIds & fileRelations.Filter.RelatedProjectIDs.Item(i) & ","
				Next
				sqlCmd.Parameters("RelatedProjectIDs").Value = RelatedProjectIds

				sqlCmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				sqlCmd.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim MultiID As String = String.Empty
				For i As Integer = 0 To fileRelations.Filter.MultiIDs.Count - 1
					MultiID = MultiID & fileRelations.Filter.MultiIDs.Item(i) & ","
				Next
				sqlCmd.Parameters("MultiID").Value = MultiID

				sqlCmd.Parameters.Add("RangeBegin", SqlDbType.Int)
				sqlCmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
				sqlCmd.Parameters("RangeBegin").Value = fileRelations.Filter.RangeBegin

				sqlCmd.Parameters.Add("RangeLength", SqlDbType.Int)
				sqlCmd.Parameters("RangeLength").Direction = ParameterDirection.Input
				sqlCmd.Parameters("RangeLength").Value = fileRelations.Filter.RangeLength

				' The sort input here is limited to 1000 characters, half the size used by the
				' file search, so longer sort strings are cut off at 1000.
				sqlCmd.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
				sqlCmd.Parameters("Sort").Direction = ParameterDirection.Input
				sqlCmd.Parameters("Sort").Value = fileRelations.Filter.Sort

				Return FillDataSet_Int(sqlCmd, fileRelations.Filter, "FileRelations", 84026, My.Resources.ErrorMsgs_SQL.Populating_FileRelations)

			End Using

		End Function

		''' <summary>
		''' Lists file security entries by entry ID, project, group and field number, plus a
		''' comma-terminated set of IDs. The table is named FileSecurities through the fill call.
		''' </summary>
		Public Overrides Function GetCollection_FileSecurities(ByVal fileSecurities As FileSecurityCollection) As DataSet
			Using sqlCmd As New SqlCommand
				'Setup the object.
				sqlCmd.Connection = MDataConn
				sqlCmd.CommandTimeout = MCommandTimeout
				sqlCmd.CommandType = CommandType.StoredProcedure
				sqlCmd.CommandText = "FB_FileSecurity_List"

				sqlCmd.Parameters.Add("FileSecurityID", SqlDbType.Int)
				sqlCmd.Parameters("FileSecurityID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FileSecurityID").Value = fileSecurities.Filter.FileSecurityID

				sqlCmd.Parameters.Add("ProjectID", SqlDbType.Int)
				sqlCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("ProjectID").Value = fileSecurities.Filter.ProjectID

				sqlCmd.Parameters.Add("GroupID", SqlDbType.Int)
				sqlCmd.Parameters("GroupID").Direction = ParameterDirection.Input
				sqlCmd.Parameters("GroupID").Value = fileSecurities.Filter.GroupID

				sqlCmd.Parameters.Add("FieldNumber", SqlDbType.Int)
				sqlCmd.Parameters("FieldNumber").Direction = ParameterDirection.Input
				sqlCmd.Parameters("FieldNumber").Value = fileSecurities.Filter.FieldNumber

				sqlCmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
				sqlCmd.Parameters("MultiID").Direction = ParameterDirection.Input
				Dim MultiID As String = String.Empty
				For i As Integer = 0 To fileSecurities.Filter.MultiIDs.Count - 1
					MultiID = MultiID & fileSecurities.Filter.MultiIDs.Item(i) & ","
				Next
				sqlCmd.Parameters("MultiID").Value = MultiID

				Return FillDataSet_Int(sqlCmd, fileSecurities.Filter, "FileSecurities", 63001, My.Resources.ErrorMsgs_SQL.Populating_FileSecurities)
			End Using

		End Function

#End Region

	End Class
End Namespace
