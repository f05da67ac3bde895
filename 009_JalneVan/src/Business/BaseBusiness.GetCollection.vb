' Runs the business layer's collection loading: it fires before/after events, fills a collection
' through the data layer, and then post-processes it according to its concrete type.
' GetCollection_Multi fills several collections in turn over one open connection and merges them
' into a single result, using CombineCollection when deduplication is wanted. For document
' collections, GetCollection calls itself to load the related files and projects, then builds a
' padded CustomSort key from each project's separator and divider sort orders. CountDataSet and
' Report_FilterSearch work on a raw DataSet: one appends a row count, the other drops rows whose
' document text misses a report criterion.
Imports JalneVan.Filter

Namespace Business

    Partial Public MustInherit Class BaseBusiness

#Region "EVENT DEFINITIONS"
#End Region

#Region "Member variables"
#End Region


#Region "Filter Options"
        ''' <summary>
        ''' Drops rows from the first table of ReturnDS whose document file contains no line
        ''' matching the DocumentFilter's report criterion, then commits the deletions. It does
        ''' nothing unless the data object is local, Fil is a DocumentFilter and ReportFieldType is
        ''' set.
        ''' </summary>
        Private Sub Report_FilterSearch(ReturnDS As DataSet, Fil As BaseFilter)
            If m_DataObject.Local Then
                If TypeOf Fil Is DocumentFilter Then
                    Dim DF As DocumentFilter = DirectCast(Fil, DocumentFilter)
                    If DF.ReportFieldType <> Core.Models.Enums.FieldType.Unknown Then
                        Dim ClosedConnection As Boolean = False
                        If Not m_DataObject.IsOpen Then
                            ' OpenConnection's result is kept so that the Finally block closes
                            ' only a connection this method opened and leaves a caller's
                            ' connection open.
                            ClosedConnection = m_DataObject.OpenConnection() 'Open Connection
                        End If

                        Try
                        ' Select() returns a snapshot array of the rows, so calling Delete on rows
                        ' during the loop does not disturb the iteration.
                        For Each DR As DataRow In ReturnDS.Tables(0).Select()
                            Dim boAddToCollection As Boolean = False
                            Dim Doc As New Document
                            Doc.ID = DR("DocumentID")
                            Doc.FileID = DR("FileID")
                            Dim DocFN As String = String.Empty
                            Dim DocFNWithoutExtension As String = String.Empty
                            ' Only the file name is resolved here; the file is then read from disk
                            ' as text rather than loaded as binary document data.
                            DocFN = m_DataObject.GetDocumentFileName(Doc, DocFNWithoutExtension)
                            ' A row whose file does not exist keeps boAddToCollection False and is
                            ' deleted below.
                            If System.IO.File.Exists(DocFN) Then
                                Dim FileContents As String = System.IO.File.ReadAllText(DocFN)
                                Dim astrLines() As String
                                Dim strLine As String
                                ' Lines are split on carriage return alone, so with CR LF files
                                ' every line after the first still begins with the line feed.
                                astrLines = FileContents.Split(CChar(vbCr))
                                For Each strLine In astrLines
                                    Dim colFrom As Integer = DF.ReportColumnFrom
                                    Dim colTo As Integer = DF.ReportColumnTo
                                    ' A column window applies only when ReportColumnFrom or
                                    ' ReportColumnTo is non-zero. A line shorter than
                                    ' ReportColumnFrom is cleared and cannot match.
                                    If colFrom <> 0 OrElse colTo <> 0 Then
                                        If colFrom > strLine.Length Then
                                            strLine = String.Empty
                                        ElseIf colTo > strLine.Length Then
                                            colTo = strLine.Length
                                        End If

                                        ' The cut uses zero-based ReportColumnFrom and an
                                        ' inclusive ReportColumnTo. With From 2 and To 5,
                                        ' "ABCDEFGH" (length 8) becomes "CDEF". A line no longer
                                        ' than ReportColumnTo is left whole.
                                        If strLine.Length > DF.ReportColumnTo Then
                                            strLine = strLine.Substring(DF.ReportColumnFrom, (DF.ReportColumnTo - DF.ReportColumnFrom) + 1)
                                        End If

                                    End If
                                    'We are not going to populate the entire binary document on the server so just use the name of the file. And then look inside of the file.

                                    Select Case DF.ReportFieldType
                                        ' Date criterion: each space-separated word that parses as
                                        ' a date is checked against the inclusive range
                                        ' ReportDateFrom to ReportDateTo, and the first word in
                                        ' range marks the row as a match.
                                        Case FBEnumerations.FieldType.DateField
                                            Dim chars As String() = strLine.Split(" "c)
                                            For Each word As String In chars
                                                If JalneVan.Extensions.Text.IsDate(word, Nothing) Then
                                                    If CDate(word) >= DF.ReportDateFrom AndAlso CDate(word) <= DF.ReportDateTo Then
                                                        boAddToCollection = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next

                                        ' Number criterion: the same word scan, but against the
                                        ' inclusive decimal range ReportNumericFrom to
                                        ' ReportNumericTo.
                                        Case FBEnumerations.FieldType.Number
                                            Dim chars As String() = strLine.Split(" "c)

                                            For Each word As String In chars
                                                If IsNumeric(word) Then
                                                    If Convert.ToDecimal(word) >= DF.ReportNumericFrom AndAlso Convert.ToDecimal(word) <= DF.ReportNumericTo Then
                                                        boAddToCollection = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next

                                        ' Every other field type falls back to a case-insensitive
                                        ' substring search for the trimmed ReportText.
                                        Case Else
                                            If strLine.ToUpper.Contains(DF.ReportText.ToUpper.Trim()) Then
                                                boAddToCollection = True
                                            End If
                                    End Select

                                    ' The Exit For inside the word loops leaves only that loop.
                                    ' This check stops reading further lines once one line has
                                    ' matched.
                                    If boAddToCollection Then
                                        Exit For
                                    End If
                                Next

                            End If
                            If Not boAddToCollection Then
                                DR.Delete()
                            End If
                        Next

                        ' AcceptChanges removes the rows marked Deleted, so later readers of
                        ' ReturnDS see only the matching rows.
                        ReturnDS.AcceptChanges()

                        Finally
                        If ClosedConnection Then
                            m_DataObject.CloseConnection()
                        End If
                        End Try
                    End If
                End If
            End If
        End Sub
#End Region

#Region "CountDataSet"
        ''' <summary>
        ''' Appends a table named "TotalCount" holding one Int32 row, set to the current row count
        ''' of the DataSet's first table. The first table must exist, and the call fails if a table
        ''' of that name was already added.
        ''' </summary>
        Friend Sub CountDataSet(ByVal DS As DataSet)
            Dim dt As DataTable
            dt = DS.Tables.Add("TotalCount")
            Dim dc As New DataColumn("TotalCount", System.Type.GetType("System.Int32"))
            dt.Columns.Add(dc)
            Dim dr As DataRow
            dr = dt.NewRow
            dr("TotalCount") = DS.Tables(0).Rows.Count
            dt.Rows.Add(dr)
            dt.AcceptChanges()
        End Sub
#End Region

#Region "GetCollection"
        ''' <summary>
        ''' Get Object <see cref="BaseCollection"/>.
        ''' </summary>
        ''' <param name="FinalCollection">Destination collection</param>
        ''' <param name="Collections"><see cref="BaseCollection"/> Collection to build <paramref name="FinalCollection"/> from</param>
        ''' <param name="MaxCount">Maximum collection size</param>
        ''' <param name="Dedupe">Indicates whether objects from Collections should be ingored if they already occur in FinalCollection</param>
        ''' <remarks>
        ''' This function loops over the supplied collections
        ''' and adds their objects into <paramref name="FinalCollection"/> until <paramref name="MaxCount"/> has been reached.
        ''' </remarks>
        Public Sub GetCollection_Multi(ByRef Collections As List(Of BaseCollection),
                                       ByRef FinalCollection As BaseCollection,
                                       Optional MaxCount As Integer = Nothing,
                                       Optional Dedupe As Boolean = True)
            ' An Integer parameter compared with Nothing tests for zero, so passing 0 explicitly
            ' also falls back to the ProjectLinkRangeLength limit.
            If MaxCount = Nothing Then
                MaxCount = FBFunctions.ProjectLinkRangeLength()
            End If

            ' One connection is opened for the whole loop, so each nested GetCollection call runs
            ' on it. The connection is closed only if this call opened it.
            Dim ClosedConnection As Boolean = False
            Try
                If Not m_DataObject.IsOpen Then
                    ClosedConnection = m_DataObject.OpenConnection() 'Open Connection
                End If
                For Each TempCollection As BaseCollection In Collections
                    ' GetCollection clears and refills TempCollection, and its before/after events
                    ' fire once for each collection in the list.
                    GetCollection(TempCollection)

                    ' With Dedupe, CombineCollection skips objects whose ID is already in
                    ' FinalCollection. Without it, every object is appended even if repeated.
                    If Dedupe Then
                        CombineCollection(FinalCollection, TempCollection)
                    Else
                        For Each obj As Base In TempCollection
                            FinalCollection.Add(obj)
                        Next
                    End If

                    'DO we have enough items now?
                    If FinalCollection.Count >= MaxCount Then
                        ' The limit is checked only after a whole collection has been merged, so
                        ' the result can exceed MaxCount. With MaxCount 100, 90 items and 30 new
                        ' unique ones, the result holds 120 and the loop stops.
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Throw ex
            Finally
                If ClosedConnection Then
                    m_DataObject.CloseConnection()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Adds each object of CurrentCollection to FinalCollection unless an item with the same ID
        ''' is already there. Items added earlier in the same pass are compared too, so duplicates
        ''' inside CurrentCollection also collapse to the first one. Each object is checked against
        ''' every existing item.
        ''' </summary>
        Private Sub CombineCollection(ByRef FinalCollection As BaseCollection, ByRef CurrentCollection As BaseCollection)
            For Each obj As Base In CurrentCollection
                Dim AddtoCollection As Boolean = False
                For Each Item As Base In FinalCollection
                    ' AddtoCollection becomes True when a match is found, and the object is then
                    ' skipped.
                    If obj.ID = Item.ID Then
                        'Already in collection
                        AddtoCollection = True
                        Exit For
                    End If
                Next
                If Not AddtoCollection Then
                    FinalCollection.Add(obj)
                End If
            Next
        End Sub


        ''' <summary>
        ''' Populates a collection with items using a BaseFilter.
        ''' </summary>
        ''' <param name="Collection"></param>
        ''' <returns>Not used</returns>
        Public Overridable Function GetCollection(ByVal Collection As Object) As Long
            ' Populates any supported collection type from its Filter. The before event may cancel
            ' the load, and the after event may cancel it and empty the result. The return value
            ' is the final item count, or 0 when cancelled.
            CheckLoggedIn(Collection)
            Dim e As New JalneVan.FBEventArgs.OpEventArgs
            e.Cancel = False
            e.IsLocal = m_DataObject.Local
            RaiseEvent FBEvent_Before_Get_Collection(Me, CType(Collection, BaseCollection), e)

            ' A cancel from the before event returns 0 before the collection is cleared, so its
            ' previous contents stay.
            If e.Cancel Then
                Return 0
            End If

            ' Errors from Clear are swallowed, so a collection that cannot be cleared is still
            ' searched and populated.
            Try 'Clear the collection
                Call Collection.Clear()
            Catch ex As Exception

            End Try

            ' Delete handling is wired only when FB_Delete is still Nothing, so repeated loads of
            ' the same collection do not wire it twice. Wiring errors are ignored.
            Try 'Delete event wiring
                If CType(Collection, BaseCollection).FB_Delete Is Nothing Then

                    WireCollection(CType(Collection, BaseCollection), True)

                End If
            Catch ex As Exception
            End Try

            'Do the search
            If TypeOf Collection Is ProjectCollection Then
                ' A zero ProjectID on a project collection's filter is replaced by -999 before the
                ' search runs, and the filter keeps that value afterwards.
                If Collection.Filter.ProjectID = 0 Then Collection.Filter.ProjectID = -999
            End If

            ' For a file collection owned by a project, the project's fields are attached and
            ' filled before the query, because the key field numbers used below come from them.
            If TypeOf Collection Is FileCollection Then
                Dim FC As FileCollection = DirectCast(Collection, FileCollection)
                If FC.Parent IsNot Nothing AndAlso TypeOf FC.Parent Is Project Then
                    FC.m_Fields = DirectCast(FC.Parent, Project).Fields
                    If Not FC.m_Fields.Filled Then
                        Call FC.m_Fields.Fill()
                    End If
                    ' Writing KeyValue into both the from and to slots of the key field turns it
                    ' into an exact-match range. KeyVisualValue does the same for the visual key
                    ' field.
                    If FC.Filter.KeyValue <> String.Empty Then
                        FC.Filter.Field(FC.Fields.KeyField.Number) = FC.Filter.KeyValue
                        FC.Filter.FieldTo(FC.Fields.KeyField.Number) = FC.Filter.KeyValue
                    End If

                    If FC.Filter.KeyVisualValue <> String.Empty Then
                        FC.Filter.Field(FC.Fields.KeyVisualField.Number) = FC.Filter.KeyVisualValue
                        FC.Filter.FieldTo(FC.Fields.KeyVisualField.Number) = FC.Filter.KeyVisualValue
                    End If

                    Dim strFrom As String = String.Empty
                    Dim strTo As String = String.Empty
                    For Each F As Field In FC.m_Fields
                        strFrom = FC.Filter.Field(F.Number)
                        strTo = FC.Filter.FieldTo(F.Number)
                    Next
                    'LI
                    If DirectCast(FC.Parent, Project).IncludeLineItemSearch Then
                        'Create the LIFilter
                        Dim ND As Project = DirectCast(FC.Parent, Project).GetRelatedProject(True)
                        If ND IsNot Nothing Then
                            If Not ND.Fields.Filled Then
                                Call ND.Fields.Fill()
                            End If

                            For Each F As Field In ND.Fields
                                strFrom = FC.Filter.LIField(F.Number)
                                strTo = FC.Filter.LIFieldTo(F.Number)
                            Next
                        End If
                    End If
                End If
                ' A clipboard-only user gets a clipboard restriction on every file collection
                ' search, whether or not it has a project parent.
                If LoggedInUser.ClipboardOnly Then
                    FC.Filter.Clipboard = True
                End If
            End If
            Dim DS As DataSet
            ' The filter is read and the DataSet is built here. Everything that follows shapes the
            ' objects that Populate creates from it.
            DS = GetDataset(Collection)
            Try
                ' SkipDateConversion is honoured only when the filter implements
                ' ISkipFileDateConversion. It is then passed as Populate's second argument.
                Dim SD As Boolean = TypeOf Collection.Filter Is ISkipFileDateConversion AndAlso Collection.Filter.SkipDateConversion
                Dim intMaxReturn As Long = 0
                If SD Then
                    intMaxReturn = Collection.Populate(DS, True)
                Else
                    intMaxReturn = Collection.Populate(DS)
                End If

                ' A negative count from Populate is treated as failure. The outer Catch wraps this
                ' FBException in a second one with the same error code.
                If intMaxReturn < 0 Then
                    Throw New FBException(FBEnumerations.ErrorCodes.BL_DataListError, New Exception(My.Resources.ErrorMsgs_BL.Populating_Collection), Me)
                End If

                If TypeOf Collection Is FileCollection Then
                    Dim FC As FileCollection
                    FC = Collection
                    If FC.Parent IsNot Nothing AndAlso TypeOf FC.Parent Is Project Then
                        FC.m_Fields = DirectCast(FC.Parent, Project).Fields
                    End If

                    ' Full-text document IDs are taken from the same DataSet that Populate
                    ' consumed.
                    FC.FullTextDocumentIDs = FBFunctions.ExtractFullTextDocumentIDs(DS)
                ElseIf TypeOf Collection Is SubDividerCollection Then
                    Dim FC As SubDividerCollection
                    FC = Collection
                    FC.FullTextDocumentIDs = FBFunctions.ExtractFullTextDocumentIDs(DS)
                ElseIf TypeOf Collection Is RoutedItemCollection Then
                    Dim RIC As RoutedItemCollection
                    RIC = Collection
                    ' A routed item collection takes its field definitions from a project parent.
                    ' For a user parent it loads the project named by Filter.ProjectID, if
                    ' non-zero, and fills that project's fields.
                    If RIC.Parent IsNot Nothing Then
                        If TypeOf RIC.Parent Is Project Then
                            RIC.m_Fields = DirectCast(RIC.Parent, Project).Fields
                        ElseIf TypeOf RIC.Parent Is User Then
                            If RIC.Filter.ProjectID <> 0 Then
                                Dim ND As Project
                                ND = GetObjectItem(FBEnumerations.ObjectType.Project, RIC.Filter.ProjectID)
                                If ND IsNot Nothing Then
                                    ND.Fields.Fill()
                                    RIC.m_Fields = ND.Fields
                                End If
                            End If
                        End If
                    End If
                ElseIf TypeOf Collection Is DocumentCollection Then
                    Dim ND As Project = Nothing
                    Dim SortBySeparator As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending
                    Dim SortByDivider As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending

                    Dim DocCol As DocumentCollection
                    DocCol = Collection
                    Dim FullTextGeneration As Boolean = False
                    Dim DocFiles As New FileCollection()
                    Dim DocProjects As New ProjectCollection()

                    ' The document branch runs two nested loads: the distinct files referenced by
                    ' the documents, then the distinct projects owning those files. Documents with
                    ' FileID 0 or less are left out.
                    If DocCol.Count > 0 Then
                        Dim lstDocs = DocCol.Cast(Of Document).Where(Function(doc) doc.FileID > 0).ToList

                        Dim DocumentFileList = New ArrayList(lstDocs.Select(Function(doc) doc.FileID).Distinct.ToList)

                        ' When recycled documents are requested, their files may be recycled or
                        ' active, so the file search allows both statuses.
                        If DocCol.Filter.Status = FBEnumerations.DocumentStatus.Recycled Then
                            DocFiles.Filter.MultiStatusID = New ArrayList(New FBEnumerations.FileStatus() {FBEnumerations.FileStatus.Recycled, FBEnumerations.FileStatus.Active})
                        End If

                        ' The nested GetCollection runs the full pipeline, events included, for
                        ' the file and project collections.
                        If DocumentFileList.Count > 0 Then
                            DocFiles.Filter.MultiIDs = DocumentFileList
                            GetCollection(DocFiles)
                        End If

                        Dim ProjectList = New ArrayList(DocFiles.Cast(Of File).ToList.Select(Function(file) file.ProjectID).Distinct.ToList)

                        'Get any controls for file with FileInformation listed in the collection
                        If ProjectList.Count > 0 Then
                            DocProjects.Filter.MultiIDs = ProjectList
                            GetCollection(DocProjects)
                        End If
                        ' GetDataset with these extra column names rebuilds DocCol.Dataset, whose
                        ' Separator and Divider columns are read below.
                        DocCol.GetDataset(",PARENT,ISOVERLAY")
                        Dim dsDocSet As DataSet = DocCol.Dataset
                        'Check the separators
                        Dim dtSeparators As DataTable = Nothing
                        ' Each ToTable(True, ...) call keeps the distinct values of one column.
                        ' Custom sort keys are built only when the documents span more than one
                        ' separator or divider. These values are compared before being uppercased
                        ' below.
                        dtSeparators = dsDocSet.Tables(0).DefaultView.ToTable(True, {"Separator"})
                        Dim dtDividers As DataTable = Nothing
                        dtDividers = DocCol.Dataset.Tables(0).DefaultView.ToTable(True, {"Divider"})

                        If (dtSeparators IsNot Nothing AndAlso dtSeparators.Rows.Count > 1) OrElse (dtDividers IsNot Nothing AndAlso dtDividers.Rows.Count > 1) Then
                            For Each D As Document In DocCol
                                D.Separator = D.Separator.ToUpper()
                                D.Divider = D.Divider.ToUpper()
                                ' Separator and Divider are uppercased for every document, but
                                ' quality-control and recycled documents get no sort key.
                                If D.Status = FBEnumerations.DocumentStatus.QualityControl Or D.Status = FBEnumerations.DocumentStatus.Recycled Then
                                    Continue For
                                End If

                                Dim strControlCustomSort As String = String.Empty

                                ' ND and both sort directions are reset for each document. A
                                ' document with no file, or whose file is not found, gets no project.
                                ND = Nothing
                                ' The project and both sort directions are reset for each
                                ' document, so a document whose file or project is not found uses
                                ' no project settings.
                                SortBySeparator = FBEnumerations.SortOrder.Ascending
                                SortByDivider = FBEnumerations.SortOrder.Ascending
                                If D.FileID > 0 Then
                                    Dim TmpFile As File = DocFiles.FindFile(D.FileID)
                                    If TmpFile IsNot Nothing Then
                                        ' The key starts with eight zeros plus the file ID padded
                                        ' to 50 characters, 58 characters in all, so documents
                                        ' group by file first.
                                        strControlCustomSort = "00000000" & TmpFile.ID.ToString.PadRight(50, " ")

                                        ND = DocProjects.FindProject(TmpFile.ProjectID)
                                        If ND IsNot Nothing Then
                                            ND.Separators.Fill()
                                            ND.Dividers.Fill()
                                            SortBySeparator = ND.SortSeparators
                                            SortByDivider = ND.SortDividers
                                        End If
                                    End If
                                End If
                                'Handle separator and divider sort order.
                                If ND IsNot Nothing AndAlso D.CustomSort = String.Empty Then

                                    ' A sort key is built only when a project was found and the
                                    ' document has no CustomSort yet, so keys set earlier are
                                    ' kept.
                                    Dim SEP As Separator = Nothing
                                    Dim DIV As Divider = Nothing
                                    Dim SepSt As String = String.Empty
                                    Dim DivSt As String = String.Empty
                                    ' A separator segment is 50 characters. A date becomes
                                    ' yyyyMMddHHmmssffff, which sorts in time order. Otherwise it
                                    ' is the separator's SortOrder zero-padded to 8, or eight
                                    ' zeros when the separator is unknown, followed by the name.
                                    ' PadRight never truncates, so a name longer than 42
                                    ' characters makes this segment longer than 50.
                                    If ND.EnableSeparators Then
                                        If JalneVan.Extensions.Text.IsDate(D.Separator, Nothing) Then
                                            SepSt = Format(CDate(D.Separator), "yyyyMMddHHmmssffff")
                                            SepSt = SepSt.PadRight(50, " ")
                                        Else
                                            Try
                                                SEP = ND.Separators.FindSeparator(D.Separator)
                                                If SEP IsNot Nothing Then
                                                    ' SortOrder 3 and separator "INVOICES" give
                                                    ' "00000003INVOICES" followed by 34 spaces.
                                                    SepSt = SEP.SortOrder.ToString.PadLeft(8, "0") & D.Separator
                                                Else
                                                    SepSt = "00000000" & D.Separator
                                                End If
                                                SepSt = SepSt.PadRight(50, " ")

                                            Catch ex2 As Exception

                                            End Try
                                        End If
                                    Else
                                        ' With separators disabled, the segment is 50 spaces, so
                                        ' every document sorts equally on it.
                                        SepSt = SepSt.PadRight(50, " ")
                                    End If

                                    'Load dividers
                                    If JalneVan.Extensions.Text.IsDate(D.Divider, Nothing) Then
                                        ' Dividers follow the same encoding as separators, and are
                                        ' processed whether or not separators are enabled.
                                        DivSt = Format(CDate(D.Divider), "yyyyMMddHHmmssffff")
                                        DivSt = DivSt.PadRight(50, " ")
                                    Else
                                        Try
                                            ' With separators enabled, a divider defined for this
                                            ' separator is preferred, then one defined with an
                                            ' empty separator name. Otherwise the divider is
                                            ' looked up by name alone. Lookup errors are swallowed
                                            ' and leave the segment empty.
                                            If ND.EnableSeparators Then
                                                'COntrols. First see if we have a specific div for our separator.
                                                DIV = ND.Dividers.FindDivider(D.Separator, D.Divider)
                                                If DIV Is Nothing Then
                                                    'If not then find one with a Separator name of "".
                                                    DIV = ND.Dividers.FindDivider(String.Empty, D.Divider)
                                                End If
                                            Else
                                                'Controls and Separators disabled in KeyView
                                                DIV = ND.Dividers.FindDivider(D.Divider)
                                            End If
                                            If DIV IsNot Nothing Then
                                                DivSt = DIV.SortOrder.ToString.PadLeft(8, "0") & D.Divider
                                            Else
                                                DivSt = "00000000" & D.Divider
                                            End If
                                            DivSt = DivSt.PadRight(50, " ")
                                        Catch ex3 As Exception

                                        End Try
                                    End If
                                    ' A descending segment maps each character to Chr(|127 -
                                    ' Asc|), which reverses ASCII order. '0'(48) becomes 'O'(79)
                                    ' and '9'(57) becomes 'F'(70), so higher sort orders come
                                    ' first. A space becomes '_'.
                                    If SepSt <> String.Empty Then
                                        If SortBySeparator = FBEnumerations.SortOrder.Descending Then
                                            Dim TempStr As String = String.Empty
                                            For x As Integer = 0 To SepSt.Length - 1
                                                Dim tmpChar As String = SepSt.Substring(x, 1)
                                                'It is actualy only for characters, but numerical values also works
                                                TempStr &= Chr(Math.Abs(127 - Asc(tmpChar)))
                                            Next
                                            SepSt = TempStr
                                        End If
                                    End If

                                    If DivSt <> String.Empty Then
                                        If SortByDivider = FBEnumerations.SortOrder.Descending Then
                                            Dim TempStr As String = String.Empty
                                            For x As Integer = 0 To DivSt.Length - 1
                                                Dim tmpChar As String = DivSt.Substring(x, 1)
                                                'It is actualy only for characters, but numerical values also works
                                                TempStr &= Chr(Math.Abs(127 - Asc(tmpChar)))
                                            Next
                                            DivSt = TempStr
                                        End If
                                    End If

                                    ' CleanUpText runs after any descending inversion, so it sees
                                    ' the inverted characters.
                                    SepSt = FBFunctions.CleanUpText(SepSt)
                                    DivSt = FBFunctions.CleanUpText(DivSt)
                                    If String.IsNullOrEmpty(D.Name) Then
                                        ' The final key is file part, separator segment, divider
                                        ' segment, the name when present, and the document's
                                        ' SortOrder zero-padded to 9 then padded to 50.
                                        D.CustomSort = strControlCustomSort & SepSt & DivSt & D.SortOrder.ToString.PadLeft(9, "0").PadRight(50, " ")
                                    Else
                                        D.CustomSort = strControlCustomSort & SepSt & DivSt & D.Name & D.SortOrder.ToString.PadLeft(9, "0").PadRight(50, " ")
                                    End If
                                End If
                            Next
                        End If

                        ' Each document whose file was loaded gets that file's KeyValue as
                        ' FileInformation. Every document does a linear search of DocFiles.
                        If DocCol IsNot Nothing AndAlso DocFiles IsNot Nothing AndAlso DocFiles.Capacity > 0 Then
                            For Each D As Document In DocCol
                                Dim tmpFile As File = DocFiles.Cast(Of File).FirstOrDefault(Function(F) F.ID = D.FileID)
                                If tmpFile IsNot Nothing Then
                                    D.FileInformation = tmpFile.KeyValue
                                End If
                            Next
                        End If

                    End If

                    ' The temporary file and project collections are disposed even when DocCol was
                    ' empty and they were never filled.
                    DocFiles.Dispose()
                    DocProjects.Dispose()

                ElseIf TypeOf Collection Is FieldCollection Then
                    Dim BC As FieldCollection = DirectCast(Collection, FieldCollection)
                    Dim boHasKeyField As Boolean = False
                    For Each F As Field In BC
                        If F.KeyField Then
                            boHasKeyField = True
                        End If
                    Next
                    ' The fields are sorted by Number before the key check is applied. If none is
                    ' marked key, the lowest-numbered field becomes the key, so a non-empty field
                    ' collection always has one.
                    BC.Sort("Number")
                    If Not boHasKeyField And BC.Count > 0 Then
                        BC(0).KeyField = True
                    End If
                End If

                ' When the filter asks for binary data, each item that lacks it is loaded one by
                ' one after population.
                If TypeOf Collection Is DocumentCollection Then
                    Dim oDCol As DocumentCollection
                    oDCol = DirectCast(Collection, DocumentCollection)
                    If oDCol.Filter.PopulateBinary Then
                        For Each ODoc As Document In oDCol
                            If ODoc.BinaryData Is Nothing Then
                                ' Per-document binary load errors are swallowed, so one unreadable
                                ' document does not fail the collection. Failures for the other
                                ' types below propagate and are wrapped.
                                Try
                                    ODoc.PopulateDocument(True)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                ElseIf TypeOf Collection Is DocumentSigCollection Then
                    Dim oDCol As DocumentSigCollection
                    oDCol = DirectCast(Collection, DocumentSigCollection)
                    If oDCol.Filter.PopulateBinary Then
                        For Each ODoc As DocumentSig In oDCol
                            If ODoc.BinaryData Is Nothing Then
                                ODoc.PopulateDocumentSig()
                            End If
                        Next
                    End If
                ElseIf TypeOf Collection Is EformCollection Then
                    Dim oDCol As EformCollection
                    oDCol = DirectCast(Collection, EformCollection)
                    If oDCol.Filter.PopulateBinary Then
                        For Each ODoc As Eform In oDCol
                            If ODoc.BinaryData Is Nothing Then
                                ODoc.PopulateEform()
                            End If
                        Next
                    End If
                ElseIf TypeOf Collection Is OverlayCollection Then
                    Dim oDCol As OverlayCollection
                    oDCol = DirectCast(Collection, OverlayCollection)
                    If oDCol.Filter.PopulateBinary Then
                        For Each oo As Overlay In oDCol
                            ' An overlay is loaded only when both its binary data and its
                            ' definition data are missing.
                            If oo.BinaryData Is Nothing And oo.DefinitionData Is Nothing Then
                                oo.PopulateOverlay()
                            End If
                        Next
                    End If
                ElseIf TypeOf Collection Is StampCollection Then
                    Dim oDCol As StampCollection
                    oDCol = DirectCast(Collection, StampCollection)
                    If oDCol.Filter.PopulateBinary Then
                        For Each oo As Stamp In oDCol
                            If oo.BinaryData Is Nothing Then
                                oo.PopulateStamp()
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception

                ' Every failure after GetDataset, including the negative count above, reaches the
                ' caller as an FBException with BL_DataListError.
                Throw New FBException(FBEnumerations.ErrorCodes.BL_DataListError, ex, Me)
            End Try


            Dim e1 As New JalneVan.FBEventArgs.OpEventArgs
            e1.Cancel = False
            e1.IsLocal = m_DataObject.Local
            ' The after event sees the fully post-processed collection.
            RaiseEvent FBEvent_After_Get_Collection(Me, CType(Collection, BaseCollection), e1)
            ' A cancel from the after event empties the collection that was just loaded and
            ' returns 0.
            If e1.Cancel Then
                Collection.clear()
                Return 0
            Else
                Return Collection.Count
            End If
        End Function
#End Region

    End Class
End Namespace
