' Builds workflow notification emails for the BaseBusiness partial class by filling template
' markers in an HTML body, a plain-text body and a subject. It also answers two routing questions:
' whether the routed document is sent as an attachment, and whether the licence allows a route's
' type. The wrapper overload of StandardStringReplacements packs its arguments into a
' RoutingRuleContext and passes them to the main overload, which reads the Custom_Email settings
' from the route step or, failing that, the route. With settings present, the comma list in
' Custom_Email_Includes picks which project fields and workflow facts become table rows and
' plain-text lines; without settings a fixed legacy set of markers is filled. Both paths end by
' running all three strings through the three-argument StandardStringReplacements, and values
' placed into HTML are passed through HtmlEncodeValue.
Imports System.Text
Imports JalneVan.Core
Imports log4net
Imports JalneVan.Security
Imports System.Xml.Serialization
Imports JalneVan.Core.FBConstants
Imports JalneVan.Core.FBEnumerations
Imports JalneVan.Core.FBFunctions

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region " Class Member Declarations "

#End Region

    ''' <summary>
    ''' Returns True only when the object has a Custom_Email property whose value is TRUE, and that
    ''' property's Custom_Email_Includes child lists the exact entry "Routed Document as
    ''' Attachment". For example, "Routed Date,Routed Document as Attachment" gives True, but
    ''' "Routed Date, Routed Document as Attachment" gives False, because the split entries are not
    ''' trimmed.
    ''' </summary>
    Public Function CheckDocWithAttachmentEnabled(ByVal FBObj As Base) As Boolean
        ' The extended properties are loaded here, before the search, so that FindExtendedProperty
        ' has entries to look through.
        FBObj.ExtendedProperties.Fill()
        Dim cXp As ExtendedProperty = FBObj.ExtendedProperties.FindExtendedProperty("Custom_Email", "TRUE")
        If cXp IsNot Nothing Then
            'Check for included ResultFields IF is selected
            cXp.ExtendedProperties.Fill()

            'If "Routed Document as Attachment" is checked, then the root document attaches as attachment. Otherwise, add detail values to the message body
            Dim tXpInc As ExtendedProperty
            Dim sFoundField As String

            ' The includes list is a child of the Custom_Email property, so the child collection
            ' filled just above must be loaded before this lookup.
            tXpInc = cXp.ExtendedProperties.FindExtendedProperty("Custom_Email_Includes")
            If tXpInc IsNot Nothing Then
                Dim ary As String() = Split(tXpInc.PropertyValue, ",")
                If ary.Length > 0 Then
                    Dim lstFields As List(Of String) = ary.ToList
                    ' The match is exact and case-sensitive, and Find returns Nothing when no
                    ' entry matches, which makes the check below return False.
                    sFoundField = lstFields.Find(Function(value As String)
                                                     Return value = "Routed Document as Attachment"
                                                 End Function)

                    If sFoundField IsNot Nothing Then
                        Return True
                    End If
                    Return False
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Route types named in the first Case need no check. Every other parent route type throws a
    ''' security FBException when LicenseWorkFlow is False, so callers should call this before
    ''' starting workflow work.
    ''' </summary>
    Public Sub CheckWorkflowLicence(ByVal FBRoute As Route)

        Select Case FBRoute.ParentRouteType

            ' This Case is empty on purpose, so these route types fall through without a licence
            ' check.
            Case RouteType.ActiveDirectory, RouteType.EmailManager, RouteType.FaxManager, RouteType.SiteOCR
            Case Else
                If LicenseWorkFlow = False Then
                    Throw New FBException(ErrorCodes.Security_Insufficient_Permissions, New Exception("License does not allow Workflow"), Me)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Formatting with "{0}" turns Nothing into an empty string and any other object into its
    ''' string form before encoding. For example, "&lt;&lt; No Separator &gt;&gt;" becomes
    ''' "&amp;lt;&amp;lt; No Separator &amp;gt;&amp;gt;", so placeholder text shows up literally in
    ''' the HTML body.
    ''' </summary>
    Private Shared Function HtmlEncodeValue(ByVal value As Object) As String
        Return Global.System.Net.WebUtility.HtmlEncode(String.Format("{0}", value))
    End Function

    ''' <summary>
    ''' Convenience overload that wraps the separate routing objects in a RoutingRuleContext and
    ''' passes it on. Subject and PlainText are ByRef, so the caller gets the rewritten subject and
    ''' plain-text body back.
    ''' </summary>
    Public Sub StandardStringReplacements(ByRef StringToReplace As String, ByVal Project As Project, ByVal File As File, _
                                          ByVal Document As Document, ByVal Route As Route, ByVal RouteStep As RouteStep, _
                                          ByVal RoutedItem As RoutedItem, ByVal User As User, ByRef Subject As String, _
                                          ByRef PlainText As String)

        Dim RRC As New RoutingRuleContext With
            {
                .Project = Project,
                .File = File,
                .Document = Document,
                .Route = Route,
                .RouteStep = RouteStep,
                .RoutedItem = RoutedItem
            }

        StandardStringReplacements(StringToReplace, RRC, User, Subject, PlainText)

    End Sub


    ''' <summary>
    ''' Rewrites the HTML body in place, and also the subject and plain-text body. Project and
    ''' RoutedItem are dereferenced on both branches, and Document on the legacy branch and for
    ''' separator or divider rows. Callers should therefore supply them when these paths can run.
    ''' </summary>
    Public Sub StandardStringReplacements(ByRef StringToReplace As String, ByVal RRC As RoutingRuleContext,
                                          ByVal User As User, ByRef Subject As String, ByRef PlainText As String)

        Dim tRoutedFileInfo As ExtendedProperty = Nothing
        Dim aryIncludesList As New ArrayList
        Dim bRowCountisEven As Boolean = True
        Dim bIsRowDisplayed As Boolean = True
        Dim sbFileInfoIncludes As New Text.StringBuilder
        Dim sbFileInfoIncludesPlainText As New Text.StringBuilder
        Dim sbWorkflowInfoIncludes As New Text.StringBuilder
        Dim sbWorkflowInfoIncludesPlainText As New Text.StringBuilder
        Dim tReplacementValue As String = String.Empty
        Dim tStringToReplace As String = String.Empty
        ' HTML row template: {0} takes the attribute text from CheckAlternateRow, {1} the label
        ' and {2} the value.
        Dim tRowTemplate As String = "<tr{0}><td>{1}</td><td>{2}</td></tr>"
        ' Plain-text line template: {0} is the label, {1} the value and {2} the line break.
        Dim tPlainTextTemplate As String = "{0}: {1}{2}"

        Dim Project As Project = RRC.Project
        Dim File As File = RRC.File
        Dim Document As Document = RRC.Document
        Dim Route As Route = RRC.Route
        Dim RouteStep As RouteStep = RRC.RouteStep
        Dim RoutedItem As RoutedItem = RRC.RoutedItem

        ' Settings on the route step take precedence; the route's own Custom_Email settings are
        ' used only when the step has none or there is no step.
        If RouteStep IsNot Nothing Then
            If RouteStep.ExtendedProperties.Filled = False Then RouteStep.ExtendedProperties.Fill()
            tRoutedFileInfo = RouteStep.ExtendedProperties.FindExtendedProperty("Custom_Email", "TRUE")
        End If

        If Route IsNot Nothing Then
            If tRoutedFileInfo Is Nothing Then
                If Route.ExtendedProperties.Filled = False Then Route.ExtendedProperties.Fill()
                tRoutedFileInfo = Route.ExtendedProperties.FindExtendedProperty("Custom_Email", "TRUE")
            End If
        End If

        If tRoutedFileInfo IsNot Nothing Then

            ' The child properties (subject and includes) are loaded on demand, only when not
            ' already filled.
            If tRoutedFileInfo.ExtendedProperties.Filled = False Then tRoutedFileInfo.ExtendedProperties.Fill()

            Dim tXpSub As ExtendedProperty = tRoutedFileInfo.ExtendedProperties.FindExtendedProperty("Custom_Email_Subject")

            ' This is called before any include markers are replaced. It receives the
            ' Custom_Email_Subject child, which may be Nothing, together with the settings
            ' property.
            EvaluateSubjectAndBody(StringToReplace, Project, File, Document, Route, RouteStep, RoutedItem, Subject, PlainText, tXpSub, tRoutedFileInfo)

            Dim tXpInc As ExtendedProperty = tRoutedFileInfo.ExtendedProperties.FindExtendedProperty("Custom_Email_Includes")

            If tXpInc IsNot Nothing Then
                If Not String.IsNullOrEmpty(tXpInc.PropertyValue) Then
                    'Extract each included field, clean it up, and then add to to the includes ArrayList
                    aryIncludesList.AddRange(tXpInc.PropertyValue.ToString.Split(",".ToCharArray()))
                End If
            End If

            If Project.Fields.Filled = False Then Project.Fields.Fill()

            'Search the Includes array to see if any ResultFields are selected
            For Each field As Field In Project.Fields
                ' If any project field is included, the file/document information row template is
                ' inserted once. After the marker is replaced, the empty-string replacement
                ' further down has nothing left to remove.
                If aryIncludesList.Contains(field.Name) Then
                    StringToReplace = StringToReplace.Replace("<!--$$FileDocumentInformationRow$$-->", My.Resources.DefaultTemplate_FileDocInformationRow)
                    Exit For
                End If
            Next

            ' A separator or divider entry also inserts the row; with neither of them, and no
            ' included field, the marker is removed.
            If aryIncludesList.Contains("Document Separator") Or aryIncludesList.Contains("Document Divider") Then
                StringToReplace = StringToReplace.Replace("<!--$$FileDocumentInformationRow$$-->", My.Resources.DefaultTemplate_FileDocInformationRow)
            Else
                StringToReplace = StringToReplace.Replace("<!--$$FileDocumentInformationRow$$-->", String.Empty)
            End If

            ' The workflow row block is kept only when at least one of the four workflow facts is
            ' requested.
            If aryIncludesList.Contains("Routed Date") Or aryIncludesList.Contains("Routed By") Or aryIncludesList.Contains("Routed Item Due Date") Or aryIncludesList.Contains("Workflow Comment") Then
                StringToReplace = StringToReplace.Replace("<!--$$WorkflowInformationRow$$-->", My.Resources.DefaultTemplate_WorkflowInformationRow)
            Else
                StringToReplace = StringToReplace.Replace("<!--$$WorkflowInformationRow$$-->", String.Empty)
            End If

            'Filter available data if fields have associated filters
            Dim FilterDataSet As New DataSet
            Dim iFieldCount As Integer = 1
            ' Slots 1 to 4 hold the values of earlier cascade fields and are passed as filters
            ' when a later cascade field is looked up; slot 0 is never written.
            Dim UpdtedFieldArray() As String = {"", "", "", "", "", ""}
            Dim UpdtedFieldValue As String = String.Empty

            ' Sorting by Order, then Number, sets both the row order in the email and the order in
            ' which cascade values fill the filter slots.
            Project.Fields.Sort("Order,Number")

            For Each field As Field In Project.Fields
                UpdtedFieldValue = String.Empty
                If aryIncludesList.Contains(field.Name) Then
                    If field.Type.Equals(FieldType.ProjectLink) Then
                        sbFileInfoIncludes.Append(String.Format(tRowTemplate, CheckAlternateRow(bRowCountisEven), HtmlEncodeValue(field.Name), HtmlEncodeValue(GetProjectLinkFieldKeyVisualValue(File, field, Me))))
                        sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate, field.Name, GetProjectLinkFieldKeyVisualValue(File, field, Me), vbNewLine)
                    ElseIf field.Type.Equals(FieldType.Cascade) Then
                        ' The lookup is filtered by the cascade values collected so far from
                        ' fields earlier in the sort order.
                        FilterDataSet = field.GetCascadeFieldDataSet(Me, File.ProjectID, field.Number,
                                                            UpdtedFieldArray(1), UpdtedFieldArray(2), UpdtedFieldArray(3), UpdtedFieldArray(4))

                        If FilterDataSet IsNot Nothing Then
                            For row As Integer = 0 To FilterDataSet.Tables(0).Rows.Count - 1
                                ' A row matches when its second column equals the file's stored
                                ' value; the displayed value is then taken from the first column
                                ' of that row. For example, a stored value "07" matching a row
                                ' ("Seven", "07") shows "Seven".
                                If FilterDataSet.Tables(0).Rows(row).Item(1).Equals(File.Field(field.Number)) Then
                                    ' Only a matched cascade field takes a filter slot. When no
                                    ' row matches, the value shown is empty and the slot counter
                                    ' does not advance.
                                    UpdtedFieldArray(iFieldCount) = File.Field(field.Number)
                                    UpdtedFieldValue = FilterDataSet.Tables(0).Rows(row).Item(0)
                                    iFieldCount += 1
                                    Exit For
                                End If
                            Next
                        End If
                        sbFileInfoIncludes.Append(String.Format(tRowTemplate, CheckAlternateRow(bRowCountisEven), HtmlEncodeValue(field.Name), HtmlEncodeValue(MaskValue(UpdtedFieldValue, field.Mask))))
                        sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate, field.Name, MaskValue(UpdtedFieldValue, field.Mask), vbNewLine)


                    Else
                        sbFileInfoIncludes.Append(String.Format(tRowTemplate, CheckAlternateRow(bRowCountisEven), HtmlEncodeValue(field.Name), HtmlEncodeValue(MaskValue(File.Field(field.Number), field.Mask))))
                        sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate, field.Name, MaskValue(File.Field(field.Number), field.Mask), vbNewLine)
                    End If
                Else
                    ' Cascade fields that are not included still record their value in the next
                    ' slot, so that later included cascade fields are filtered correctly.
                    If field.Type.Equals(FieldType.Cascade) Then
                        UpdtedFieldArray(iFieldCount) = File.Field(field.Number)
                        iFieldCount += 1
                    End If
                End If
            Next

            ' Entries are handled in the order they appear in the setting. Ordinary field names
            ' fall to Case Else and add nothing more.
            For Each FieldName As String In aryIncludesList
                Select Case FieldName
                    Case "Document Separator"
                        ' The separator row appears only when the project enables separators; the
                        ' divider row below is always added when requested.
                        If Project.EnableSeparators = True Then
                            sbFileInfoIncludes.Append(String.Format(tRowTemplate, CheckAlternateRow(bRowCountisEven),
                                                  HtmlEncodeValue(IIf(Not String.IsNullOrEmpty(Project.SeparatorLabel), Project.SeparatorLabel, "Separator")),
                                                  HtmlEncodeValue(IIf(Not String.IsNullOrEmpty(Document.Separator), Document.Separator, "<< No Separator >>"))))

                            sbFileInfoIncludesPlainText.Append(String.Format(tPlainTextTemplate,
                                                                             IIf(Not String.IsNullOrEmpty(Project.SeparatorLabel), Project.SeparatorLabel, "Separator"),
                                                                             IIf(Not String.IsNullOrEmpty(Document.Separator), Document.Separator, "<< No Separator >>"), vbNewLine))
                        End If

                    Case "Document Divider"
                        sbFileInfoIncludes.Append(String.Format(tRowTemplate, CheckAlternateRow(bRowCountisEven),
                                                              HtmlEncodeValue(IIf(Not String.IsNullOrEmpty(Project.DividerLabel), Project.DividerLabel, "Divider")),
                                                              HtmlEncodeValue(IIf(Not String.IsNullOrEmpty(Document.Divider), Document.Divider, "<< No Divider >>"))))

                        sbFileInfoIncludesPlainText.Append(String.Format(tPlainTextTemplate,
                                                                         IIf(Not String.IsNullOrEmpty(Project.DividerLabel), Project.DividerLabel, "Divider"),
                                                                         IIf(Not String.IsNullOrEmpty(Document.Divider), Document.Divider, "<< No Divider >>"), vbNewLine))

                    Case "Routed Date"
                        ' The current time is converted to text when assigned.
                        tReplacementValue = Now

                    Case "Routed By"
                        Dim RoutedByUser As User = CType(GetObjectItem(FBEnumerations.ObjectType.User, RoutedItem.ByUserID), User)
                        tReplacementValue = RoutedByUser.GetDisplayName

                    ' Link entries insert their button markup and a plain-text line that carries a
                    ' link token. The value is then cleared, so no workflow table row is added for
                    ' them.
                    Case "URL Link to File"
                        ' When EnableFileDetails is off, the file-link button marker is replaced
                        ' with an empty string.
                        If Settings.GetPropertyValue("EnableFileDetails") Then
                            tReplacementValue = String.Format("{0}", My.Resources.FileLink)
                        Else
                            tReplacementValue = String.Empty
                        End If
                        StringToReplace = StringToReplace.Replace("<!--$$FileLinkButton$$-->", tReplacementValue)
                        PlainText = PlainText.Replace("$$FileInformationLink$$", String.Format(tPlainTextTemplate, FieldName, "$$FileLink$$", vbNewLine))
                        tReplacementValue = String.Empty

                    Case "URL Link to Document"
                        tReplacementValue = String.Format("{0}", My.Resources.DocLink)
                        StringToReplace = StringToReplace.Replace("<!--$$DocLinkButton$$-->", tReplacementValue)
                        PlainText = PlainText.Replace("$$DocumentInformationLink$$", String.Format(tPlainTextTemplate, FieldName, "$$DocLink$$", vbNewLine))
                        tReplacementValue = String.Empty

                    Case "URL Link to Anonymous Form"
                        tReplacementValue = String.Format("{0}", My.Resources.AnonymousLink)
                        StringToReplace = StringToReplace.Replace("<!--$$AnonymousLinkButton$$-->", tReplacementValue)
                        PlainText = PlainText.Replace("$$AnonymousFormLink$$", String.Format(tPlainTextTemplate, FieldName, "$$AnonymousLink$$", vbNewLine))
                        tReplacementValue = String.Empty

                    Case "Routed Item Due Date"

                        Dim dtLastDueDate As Date = #1/1/1990#

                        ' The sentinel date means this item has no due date of its own. In that
                        ' case, the latest due date among all routed items on the same route path
                        ' is used. For example, if those items carry dates D1 < D2, D2 is shown.
                        If RoutedItem.DueDate = #1/1/1990# Then
                            Dim ritems As New RoutedItemCollection
                            ritems.Filter.RoutePathID = RoutedItem.RoutePathID
                            GetCollection(ritems)
                            For Each ritem As RoutedItem In ritems
                                If Date.Compare(dtLastDueDate, ritem.DueDate) < 0 Then
                                    dtLastDueDate = ritem.DueDate
                                End If
                            Next
                        Else
                            dtLastDueDate = RoutedItem.DueDate
                        End If
                        ' If no real due date was found, the value stays empty and no row is
                        ' written.
                        tReplacementValue = IIf(dtLastDueDate = #1/1/1990#, String.Empty, dtLastDueDate)

                    Case "Workflow Comment"
                        tReplacementValue = RoutedItem.GetRoutePathComment(Me)

                    Case Else
                        tReplacementValue = String.Empty
                End Select

                ' Only non-empty values produce a workflow row and line; the value is reset
                ' afterwards so it cannot carry over to the next entry.
                If Not String.IsNullOrEmpty(tReplacementValue) Then
                    sbWorkflowInfoIncludes.AppendFormat(tRowTemplate, CheckAlternateRow(bIsRowDisplayed), HtmlEncodeValue(FieldName), HtmlEncodeValue(tReplacementValue))
                    ' Workflow lines separate the label and value with three tabs, unlike the
                    ' colon format used for field lines.
                    sbWorkflowInfoIncludesPlainText.AppendFormat("{0}" & vbTab & vbTab & vbTab & "{1}{2}", FieldName, tReplacementValue, vbNewLine)
                    tReplacementValue = String.Empty
                End If
            Next

            StringToReplace = StringToReplace.Replace("<!--$$IndexInformation$$-->", sbFileInfoIncludes.ToString)
            StringToReplace = StringToReplace.Replace("<!--$$WorkflowInformation$$-->", sbWorkflowInfoIncludes.ToString)
            ' The subject is HTML-encoded for the HTML body but inserted unchanged into the
            ' plain-text body below.
            StringToReplace = StringToReplace.Replace("<!--$$EmailSubject$$-->", HtmlEncodeValue(Subject))
            PlainText = PlainText.Replace("<!--$$IndexInformation$$-->", sbFileInfoIncludesPlainText.ToString)
            PlainText = PlainText.Replace("<!--$$PlainTextWorkflowInformation$$-->", sbWorkflowInfoIncludesPlainText.ToString)
            ' Any link placeholders not used by an included link entry are removed from the plain
            ' text here.
            PlainText = PlainText.Replace("$$FileInformationLink$$", String.Empty)
            PlainText = PlainText.Replace("$$DocumentInformationLink$$", String.Empty)
            PlainText = PlainText.Replace("$$AnonymousFormLink$$", String.Empty)
            PlainText = PlainText.Replace("$$EmailSubject$$", Subject)
        Else
            'Legacy Routing Info replacements
            If Settings.GetPropertyValue("EnableFileDetails") Then
                tReplacementValue = String.Format("{0}", My.Resources.FileLink)
            Else
                tReplacementValue = String.Empty
            End If
            ' In the legacy path, all three link buttons are inserted without checking any
            ' includes list; only the file link depends on EnableFileDetails.
            StringToReplace = StringToReplace.Replace("<!--$$FileLinkButton$$-->", tReplacementValue)
            tReplacementValue = String.Format("{0}", My.Resources.DocLink)
            StringToReplace = StringToReplace.Replace("<!--$$DocLinkButton$$-->", tReplacementValue)
            tReplacementValue = String.Format("{0}", My.Resources.AnonymousLink)
            StringToReplace = StringToReplace.Replace("<!--$$AnonFormLinkButton$$-->", tReplacementValue)
            StringToReplace = StringToReplace.Replace("$$RoutedDateTime$$", Now)
            PlainText = PlainText.Replace("$$RoutedDateTime$$", Now)
            ' The user name is filled in only for a found, active user; otherwise its token is
            ' left in the HTML body. This token is not replaced in the plain text.
            Dim u As User = DirectCast(GetObjectItem(FBEnumerations.ObjectType.User, RoutedItem.ByUserID), User)
            If u IsNot Nothing Then
                If u.Active = True Then
                    tReplacementValue = u.GetDisplayName
                    StringToReplace = StringToReplace.Replace("$$RoutedItemByUserName$$", HtmlEncodeValue(tReplacementValue))
                End If
            End If
            tStringToReplace = "<!--$$RoutedItemComment$$-->"
            Dim sWorkflowComment As String = RoutedItem.GetRoutePathComment(Me)
            ' When the route path comment is empty, the comment marker is not replaced in either
            ' text on this branch.
            If Not String.IsNullOrEmpty(sWorkflowComment) Then
                tReplacementValue = String.Format(tRowTemplate, CheckAlternateRow(bIsRowDisplayed), "Workflow Comment: ", HtmlEncodeValue(sWorkflowComment))
                StringToReplace = StringToReplace.Replace(tStringToReplace, tReplacementValue)
                PlainText = PlainText.Replace(tStringToReplace, String.Format(tPlainTextTemplate, "Workflow Comment", sWorkflowComment, vbNewLine))
            End If
            tStringToReplace = "<!--$$RoutedItemDueDate$$-->"
            ' The due-date row is added only when the item has a real due date, not the sentinel
            ' value.
            If RoutedItem.DueDate <> #1/1/1990# Then
                tReplacementValue = String.Format(tRowTemplate, CheckAlternateRow(bIsRowDisplayed), "Routed Item Due Date", RoutedItem.DueDate)
                StringToReplace = StringToReplace.Replace(tStringToReplace, tReplacementValue)
                PlainText = PlainText.Replace(tStringToReplace, String.Format(tPlainTextTemplate, "Routed Item Due Date", IIf(RoutedItem.DueDate = #1/1/1990#, String.Empty, RoutedItem.DueDate), vbNewLine))
            End If

            ' The two builders are emptied and reused to collect the document information rows:
            ' HTML rows in one and plain-text lines in the other.
            sbWorkflowInfoIncludes.Clear()
            sbFileInfoIncludesPlainText.Clear()

            tStringToReplace = "<!--$$DocumentInformation$$-->"
            If Project.EnableSeparators = True Then
                sbWorkflowInfoIncludes.AppendFormat(tRowTemplate, CheckAlternateRow(bIsRowDisplayed),
                                  HtmlEncodeValue(IIf(String.IsNullOrEmpty(Project.SeparatorLabel), "Document Separator", Project.SeparatorLabel)),
                                  HtmlEncodeValue(IIf(String.IsNullOrEmpty(Document.Separator), "<< No Separator >>", Document.Separator)))
                sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate,
                                 IIf(String.IsNullOrEmpty(Project.SeparatorLabel), "Document Separator", Project.SeparatorLabel),
                                 IIf(String.IsNullOrEmpty(Document.Separator), "<< No Separator >>", Document.Separator), vbNewLine)
            End If
            sbWorkflowInfoIncludes.AppendFormat(tRowTemplate, CheckAlternateRow(bIsRowDisplayed),
                                  HtmlEncodeValue(IIf(String.IsNullOrEmpty(Project.DividerLabel), "Document Divider", Project.DividerLabel)),
                                  HtmlEncodeValue(IIf(String.IsNullOrEmpty(Document.Divider), "<< No Divider >>", Document.Divider)))
            sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate,
                                 IIf(String.IsNullOrEmpty(Project.DividerLabel), "Document Divider", Project.DividerLabel),
                                 IIf(String.IsNullOrEmpty(Document.Divider), "<< No Divider >>", Document.Divider), vbNewLine)
            ' A named document shows "Name.Extension" under "Document Name", for example
            ' "Invoice.pdf". An unnamed document shows only the extension, for example "pdf",
            ' under "Document Extension".
            Dim tExtenstionName As String = IIf(String.IsNullOrEmpty(Document.Name), "Document Extension", "Document Name")
            Dim tExtenstionValue As String = IIf(String.IsNullOrEmpty(Document.Name), Document.Extension, String.Format("{0}.{1}", Document.Name, Document.Extension))
            sbWorkflowInfoIncludes.AppendFormat(tRowTemplate, CheckAlternateRow(bIsRowDisplayed), HtmlEncodeValue(tExtenstionName), HtmlEncodeValue(tExtenstionValue))
            sbFileInfoIncludesPlainText.AppendFormat(tPlainTextTemplate, tExtenstionName, tExtenstionValue, vbNewLine)
            StringToReplace = StringToReplace.Replace(tStringToReplace, sbWorkflowInfoIncludes.ToString)
            PlainText = PlainText.Replace(tStringToReplace, sbFileInfoIncludesPlainText.ToString)

        End If

        ' The general replacements run last on all three strings, after the email-specific markers
        ' above, whichever branch was taken.
        StringToReplace = StandardStringReplacements(StringToReplace, RRC, User)
        PlainText = StandardStringReplacements(PlainText, RRC, User)
        Subject = StandardStringReplacements(Subject, RRC, User)

    End Sub

End Class
End Namespace
