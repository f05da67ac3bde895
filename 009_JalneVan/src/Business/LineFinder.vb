Namespace Business

    ''' <summary>
    ''' Template match: finds the template whose matching values (keywords) are among a
    ''' document's OCR words, and reads the template's index zones into a new File (Line,
    ''' LineCollection, Actions.TemplateMatchAction).
    ''' </summary>
    Public Class LineFinder

        ''' <summary>
        ''' Pixels a word or line may stand off another and still count as on the same line or in
        ''' the same place.
        ''' </summary>
        Public Const FudgeFactor As Integer = 5

        ''' <summary>
        ''' Value a field gets when the template match could not read it.
        ''' </summary>
        Public Const ERRORCODE As String = "$$ERROR$$"

        ''' <summary>
        ''' The business object the match works with.
        ''' </summary>
        Public Shared Property FBBusiness As BaseBusiness

        ''' <summary>
        ''' Matches the document (or its document set, when filled) against the active templates
        ''' of every project. Returns Nothing when no template matches.
        ''' </summary>
        Public Shared Function ApplyTemplate(ByVal Doc As Document) As File
            Return ApplyTemplate(Doc, 0)
        End Function

        ''' <summary>
        ''' Same as ApplyTemplate(Doc), restricted to the templates of relProjectID when it is
        ''' positive. The File gets the template's project, each zoned field's value (ERRORCODE
        ''' where nothing could be read) and the matched documents.
        ''' </summary>
        Public Shared Function ApplyTemplate(ByVal Doc As Document, ByVal relProjectID As Integer) As File
            If Doc Is Nothing Then Return Nothing
            Dim docs As New List(Of Document)
            If Doc.DocSet IsNot Nothing Then
                For Each d As Document In Doc.DocSet
                    docs.Add(d)
                Next
            End If
            If docs.Count = 0 Then docs.Add(Doc)

            Dim pages As List(Of List(Of Word)) = GetPages(docs)
            Dim map As ZonalOCRTemplate = Nothing
            Dim tmpl As Template = FindTemplate(LoadTemplates(relProjectID, False), pages, map)
            If tmpl Is Nothing Then Return Nothing

            Dim file As New File
            If FBBusiness IsNot Nothing Then FBBusiness.WireObject(file)
            file.ProjectID = If(tmpl.ProjectID > 0, tmpl.ProjectID, map.ProjectID)
            If map.IndexZones IsNot Nothing Then
                For Each iz As IndexZone In map.IndexZones
                    If iz.FieldNumber > 0 AndAlso iz.FieldNumber < file.Field.Length Then
                        file.Field(iz.FieldNumber) = ReadIndexZone(iz, pages, map)
                    End If
                Next
            End If
            ' The documents stay wired to their set; saving the file gives them its FileID.
            For Each d As Document In docs
                file.Documents.Add(d, False)
            Next
            Return file
        End Function

        ''' <summary>
        ''' Matches each document on its own words against the document-type templates of the
        ''' documents' file project. A matched document takes the template name as divider (and
        ''' that divider's separator when the project has it) and is saved.
        ''' </summary>
        Public Shared Sub ApplyDocumentTemplate(ByVal Docs As DocumentCollection)
            If Docs Is Nothing OrElse Docs.Count = 0 Then Exit Sub
            Dim projectID As Long = 0
            Dim parentFile As File = TryCast(Docs.FindParent(FBEnumerations.ObjectType.File), File)
            If parentFile IsNot Nothing Then projectID = parentFile.ProjectID
            Dim templates As List(Of Template) = LoadTemplates(projectID, True)
            If templates.Count = 0 Then Exit Sub

            Dim project As Project = Nothing
            If projectID > 0 AndAlso FBBusiness IsNot Nothing Then
                project = TryCast(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, projectID), Project)
                If project IsNot Nothing Then project.Dividers.Fill()
            End If

            For Each d As Document In Docs
                Dim map As ZonalOCRTemplate = Nothing
                Dim tmpl As Template = FindTemplate(templates, GetPages(New List(Of Document) From {d}), map)
                If tmpl Is Nothing Then Continue For
                d.Divider = tmpl.TemplateName
                If project IsNot Nothing Then
                    Dim div As Divider = project.Dividers.FindDivider(tmpl.TemplateName)
                    If div IsNot Nothing Then d.Separator = div.Separator
                End If
                d.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideLock
                d.Save()
            Next
        End Sub

#Region "Matching"

        ''' <summary>
        ''' Active templates of the project (every project for 0): the document types, or the
        ''' templates that are not document types.
        ''' </summary>
        Private Shared Function LoadTemplates(ByVal ProjectID As Long, ByVal IsDocumentType As Boolean) As List(Of Template)
            Dim coll As New TemplateCollection
            If FBBusiness IsNot Nothing Then FBBusiness.WireCollection(coll)
            coll.Filter.ProjectID = If(ProjectID > 0, ProjectID, 0)
            coll.Filter.IsDocumentType = IsDocumentType
            coll.Filter.LoadTemplateMap = True
            coll.Filter.Status = FBEnumerations.TemplateStatus.Active
            coll.Fill()
            Dim result As New List(Of Template)
            ' The document-type filter lists only document types; the other list may hold them too.
            For Each t As Template In coll
                If IsDocumentType OrElse Not t.IsDocumentType Then result.Add(t)
            Next
            Return result
        End Function

        ''' <summary>The template map: deserialized from its XML when loaded with one.</summary>
        Private Shared Function GetMap(ByVal T As Template) As ZonalOCRTemplate
            If Not String.IsNullOrEmpty(T.TemplateMapXML) Then
                Return CType(FBFunctions.DeserializeFromString(T.TemplateMapXML, GetType(ZonalOCRTemplate)), ZonalOCRTemplate)
            End If
            Return T.TemplateMap
        End Function

        ''' <summary>
        ''' The template with the most matching values found (AND logic needs all of them, OR
        ''' logic one); the first wins a tie. Nothing when none matches.
        ''' </summary>
        Private Shared Function FindTemplate(ByVal Templates As List(Of Template), ByVal Pages As List(Of List(Of Word)), ByRef Map As ZonalOCRTemplate) As Template
            Dim best As Template = Nothing
            Dim bestCount As Integer = 0
            For Each t As Template In Templates
                Dim m As ZonalOCRTemplate = GetMap(t)
                If m Is Nothing OrElse m.MatchingValuesDynamic Is Nothing Then Continue For
                Dim found As Integer = 0
                For Each mv As MatchingValueDynamic In m.MatchingValuesDynamic
                    If String.IsNullOrWhiteSpace(mv.KeyWord) Then Continue For
                    If MatchingValueFound(mv, Pages) Then
                        found += 1
                    ElseIf m.MatchZoneLogic Then
                        found = 0
                        Exit For
                    End If
                Next
                If found > bestCount Then
                    best = t
                    bestCount = found
                    Map = m
                End If
            Next
            Return best
        End Function

        ''' <summary>
        ''' A zonal keyword must stand inside its zone on its page; a keyword only on the first
        ''' page (first page range) or on any page.
        ''' </summary>
        Private Shared Function MatchingValueFound(ByVal MV As MatchingValueDynamic, ByVal Pages As List(Of List(Of Word))) As Boolean
            If MV.OCRZone IsNot Nothing AndAlso String.Equals(Trim(MV.ZoneType), "Zonal Keyword", StringComparison.OrdinalIgnoreCase) Then
                Dim pageNo As Integer = If(MV.Page > 0, MV.Page, CInt(MV.OCRZone.Page))
                If pageNo < 1 Then pageNo = 1
                If pageNo > Pages.Count Then Return False
                Return FindKeyword(WordsInZone(Pages(pageNo - 1), MV.OCRZone.Position), MV.KeyWord) IsNot Nothing
            End If
            Dim lastPage As Integer = Pages.Count
            If MV.PageRange = My.Resources.TemplateDesign_PageRangeValue1 Then lastPage = Math.Min(1, Pages.Count)
            For p As Integer = 0 To lastPage - 1
                If FindKeyword(Pages(p), MV.KeyWord) IsNot Nothing Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Reads the words inside the zone on its page. A dynamic zone first moves by as much as
        ''' its keyword moved from the template; a pattern-match zone keeps only the pattern's
        ''' match. ERRORCODE when the zone, keyword, match or any text is missing.
        ''' </summary>
        Private Shared Function ReadIndexZone(ByVal IZ As IndexZone, ByVal Pages As List(Of List(Of Word)), ByVal Map As ZonalOCRTemplate) As String
            Try
                If IZ.OCRZone Is Nothing Then Return ERRORCODE
                Dim pageNo As Integer = If(IZ.Page > 0, IZ.Page, CInt(IZ.OCRZone.Page))
                If pageNo < 1 Then pageNo = 1
                If pageNo > Pages.Count Then Return ERRORCODE
                Dim zoneType As String = UCase(Trim(IZ.ZoneType))
                Dim rect As System.Drawing.Rectangle = IZ.OCRZone.Position

                If zoneType = "DYNAMIC" AndAlso Not String.IsNullOrWhiteSpace(IZ.KeyWord) Then
                    Dim found As List(Of Word) = FindKeyword(Pages(pageNo - 1), IZ.KeyWord)
                    If found Is Nothing Then Return ERRORCODE
                    Dim anchor As System.Drawing.Rectangle = IZ.KVWordRectangle
                    If anchor.IsEmpty AndAlso Map.Document IsNot Nothing AndAlso Map.Document.Words IsNot Nothing Then
                        Dim onTemplate As List(Of Word) = FindKeyword(GetPages(New List(Of Document) From {Map.Document}).
                            ElementAtOrDefault(pageNo - 1), IZ.KeyWord)
                        If onTemplate IsNot Nothing Then anchor = Bounds(onTemplate)
                    End If
                    If Not anchor.IsEmpty Then
                        Dim at As System.Drawing.Rectangle = Bounds(found)
                        rect.Offset(at.Left - anchor.Left, at.Top - anchor.Top)
                    End If
                End If

                Dim text As String = String.Join(" ", WordsInZone(Pages(pageNo - 1), rect).Select(Function(w) Trim(w.buv))).Trim
                If zoneType = "PATTERN MATCH" Then
                    Dim pattern As String = If(String.IsNullOrEmpty(IZ.ValuePatternExp), IZ.ValuePattern, IZ.ValuePatternExp)
                    If Not String.IsNullOrEmpty(pattern) Then
                        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text, pattern)
                        If Not m.Success Then Return ERRORCODE
                        text = m.Value.Trim
                    End If
                End If
                If text.Length = 0 Then Return ERRORCODE
                Return text
            Catch ex As Exception
                Return ERRORCODE
            End Try
        End Function

#End Region

#Region "Words"

        ''' <summary>
        ''' The documents' words page by page (Word.Page is 0-based within its document), each
        ''' page in reading order. Pages follow one another across the documents.
        ''' </summary>
        Private Shared Function GetPages(ByVal Docs As List(Of Document)) As List(Of List(Of Word))
            Dim pages As New List(Of List(Of Word))
            For Each d As Document In Docs
                If d Is Nothing OrElse d.Words Is Nothing Then Continue For
                Dim pageCount As Integer = 1
                For Each w As Word In d.Words
                    If w.Page + 1 > pageCount Then pageCount = w.Page + 1
                Next
                Dim docPages As New List(Of List(Of Word))
                For i As Integer = 1 To pageCount
                    docPages.Add(New List(Of Word))
                Next
                For Each w As Word In d.Words
                    If w.Page >= 0 Then docPages(w.Page).Add(w)
                Next
                For Each p As List(Of Word) In docPages
                    pages.Add(ReadingOrder(p))
                Next
            Next
            Return pages
        End Function

        ''' <summary>Top to bottom by line (tops within FudgeFactor), left to right in a line.</summary>
        Private Shared Function ReadingOrder(ByVal Words As IEnumerable(Of Word)) As List(Of Word)
            Dim result As New List(Of Word)
            Dim line As New List(Of Word)
            Dim lineTop As Integer = 0
            For Each w As Word In Words.OrderBy(Function(x) x.Top).ThenBy(Function(x) x.Left)
                If line.Count > 0 AndAlso w.Top > lineTop + FudgeFactor Then
                    result.AddRange(line.OrderBy(Function(x) x.Left))
                    line.Clear()
                End If
                If line.Count = 0 Then lineTop = w.Top
                line.Add(w)
            Next
            result.AddRange(line.OrderBy(Function(x) x.Left))
            Return result
        End Function

        ''' <summary>Words whose whole rectangle lies in the zone, give or take FudgeFactor.</summary>
        Private Shared Function WordsInZone(ByVal Words As List(Of Word), ByVal Zone As System.Drawing.Rectangle) As List(Of Word)
            Return Words.Where(Function(w) w.Left >= Zone.Left - FudgeFactor AndAlso w.Top >= Zone.Top - FudgeFactor AndAlso
                                   w.Left + w.Width <= Zone.Right + FudgeFactor AndAlso w.Top + w.Height <= Zone.Bottom + FudgeFactor).ToList
        End Function

        ''' <summary>
        ''' The first run of consecutive words spelling the keyword (words compared trimmed,
        ''' ignoring case), or Nothing.
        ''' </summary>
        Private Shared Function FindKeyword(ByVal Words As List(Of Word), ByVal KeyWord As String) As List(Of Word)
            If Words Is Nothing OrElse String.IsNullOrWhiteSpace(KeyWord) Then Return Nothing
            Dim tokens() As String = KeyWord.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To Words.Count - tokens.Length
                Dim j As Integer = 0
                Do While j < tokens.Length AndAlso String.Equals(Trim(Words(i + j).buv), tokens(j), StringComparison.OrdinalIgnoreCase)
                    j += 1
                Loop
                If j = tokens.Length Then Return Words.GetRange(i, j)
            Next
            Return Nothing
        End Function

        Private Shared Function Bounds(ByVal Words As List(Of Word)) As System.Drawing.Rectangle
            Dim rect As System.Drawing.Rectangle = System.Drawing.Rectangle.Empty
            For Each w As Word In Words
                Dim wr As New System.Drawing.Rectangle(w.Left, w.Top, w.Width, w.Height)
                rect = If(rect.IsEmpty, wr, System.Drawing.Rectangle.Union(rect, wr))
            Next
            Return rect
        End Function

#End Region

    End Class

End Namespace
