' Moves or copies the routed file and its documents into another project, and can merge them into
' an existing file found by matching a source field value against a destination field.
' ConfigScreen loads the saved settings into a FileTransferUC, ConfigSave reads them back from it,
' and Execute applies them at run time. Field mappings live in one string of "source:destination"
' field-number pairs separated by commas, written by ConfigSave and parsed by both ConfigScreen
' and Execute. The underscore-prefixed names used in the methods are the backing fields VB
' generates for the auto-implemented properties, so they hold the same values.
Namespace Actions
''' <summary>
''' Transfers File and Line Items between projects.
''' </summary>
''' <remarks></remarks>
Public Class FileTransfer
    Inherits JalneVan.Action
    Implements IARR_ExportImport

    Public Property Title As String
    Public Property DestinationProjectID As Long
    Public Property Copy As Boolean
    Public Property AlwaysCreateNewFile As Boolean
    Public Property SourceMatchedFieldID As Long
    Public Property DestMatchedFieldID As Long
    Public Property RouteID As Long
    Public Property StartRoute As Boolean
    ''' <summary>
    ''' Set in Execute to the id of the triggering document at the destination: the clone's new id
    ''' when copying, or the same id when documents are moved into a matched file.
    ''' </summary>
    Private _docIdToRoute As Long = 0
    ''' <summary>
    ''' Format is "src:dest,src:dest" using field numbers, for example "3:5,7:-1"; a destination of
    ''' -1 means the source field is written nowhere.
    ''' </summary>
    Public Property FieldMappingsString As String

    Public Overrides Function ConfigSave(ByVal uc As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)

        Dim c As FileTransferUC = uc
        Me.DestinationProjectID = c.cmbDestinationProject.SelectedValue
        Me.Copy = c.chkCopy.Checked
        Me.AlwaysCreateNewFile = c.chkCreateNewFile.Checked
        Me.SourceMatchedFieldID = c.cmbSourceMatchingField.SelectedValue
        Me.DestMatchedFieldID = c.cmbDestinationMatchField.SelectedValue
        Me.StartRoute = c.chkStartProcess.Checked
        If Not c.cmbProcess.SelectedItem Is Nothing Then
            Me.RouteID = c.cmbProcess.SelectedValue
        Else
            Me.RouteID = 0
        End If

        ' Cleared first so that mappings removed in the control do not survive; pairs are then
        ' appended in the panel's control order.
        Me.FieldMappingsString = String.Empty

        If c.pnlMapFields.Controls.Count > 0 Then
            ' Every control in the panel is cast to FieldMapping, and rows without both a source
            ' and a destination selection are skipped, so the saved string may hold fewer pairs
            ' than the rows shown.
            For Each ctrlFieldmapping As FieldMapping In c.pnlMapFields.Controls
                If ctrlFieldmapping Is Nothing Then
                    Continue For
                End If

                If ctrlFieldmapping.cmbSourceField Is Nothing Then
                    Continue For
                End If

                If ctrlFieldmapping.cmbSourceField.SelectedValue Is Nothing Then
                    Continue For
                End If

                If ctrlFieldmapping.cmbDestinationField Is Nothing Then
                    Continue For
                End If

                If ctrlFieldmapping.cmbDestinationField.SelectedValue Is Nothing Then
                    Continue For
                End If

                ' The first pair is written without a leading comma, so two rows mapping 3 to 5
                ' and 7 to 9 give "3:5,7:9".
                If String.IsNullOrEmpty(_fieldMappingsString) Then
                    _fieldMappingsString = ctrlFieldmapping.cmbSourceField.SelectedValue.ToString + ":" + ctrlFieldmapping.cmbDestinationField.SelectedValue.ToString
                Else
                    _fieldMappingsString = _fieldMappingsString + "," + ctrlFieldmapping.cmbSourceField.SelectedValue.ToString + ":" + ctrlFieldmapping.cmbDestinationField.SelectedValue.ToString
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Any error during setup is passed on to the caller, so a partly filled control is not returned.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim uc As New FileTransferUC

        Try
            ValidateContext(ShortDescription)

            uc.txtbCurrentProject.Text = Context.Project.Name
            uc.chkCopy.Checked = Me._copy
            uc.chkCreateNewFile.Checked = Me._alwaysCreateNewFile
            uc.Context = Context
            uc.ParentRouteID = Context.Route.ID

            ' The projects collection is filled before binding so that the destination combo lists
            ' the loaded projects.
            Context.Business.Projects.Fill()

            uc.cmbDestinationProject.DisplayMember = "Name"
            uc.cmbDestinationProject.ValueMember = "ProjectID"
            uc.cmbDestinationProject.DataSource = Context.Business.Projects

            Dim destProject As Project = Nothing
            ' If the saved destination project fails to load, the combo is left unselected and
            ' destProject stays Nothing, which skips all destination-dependent setup below.
            Try
                If Me._destinationProjectId <> 0 Then
                    uc.cmbDestinationProject.SelectedValue = Me._destinationProjectId
                    destProject = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Me._destinationProjectId)
                Else
                    uc.cmbDestinationProject.SelectedIndex = -1
                End If
            Catch ex1 As Exception
                uc.cmbDestinationProject.SelectedIndex = -1
            End Try


            If (Context.Project.Fields.Fill > 0) Then
                uc.cmbSourceMatchingField.DisplayMember = "Name"
                uc.cmbSourceMatchingField.ValueMember = "Number"
                uc.cmbSourceMatchingField.DataSource = Context.Project.Fields
                uc.cmbSourceMatchingField.SelectedValue = CInt(IIf(Me._sourceMatchedFieldId = 0, 1, Me._sourceMatchedFieldId)) 'default to 'None', which is at index 1
                uc.SourceProjectFieldCollection = Context.Project.Fields
            Else
                uc.cmbSourceMatchingField.DataSource = Nothing
                uc.cmbSourceMatchingField.Items.Clear()
            End If

            If Not destProject Is Nothing Then
                If destProject.Fields.Fill > 0 Then
                    uc.cmbDestinationMatchField.DisplayMember = "Name"
                    uc.cmbDestinationMatchField.ValueMember = "Number"
                    uc.cmbDestinationMatchField.DataSource = destProject.Fields
                    uc.cmbDestinationMatchField.SelectedValue = CInt(_destMatchedFieldId)
                    uc.DestinationProjectFieldCollection = destProject.Fields
                End If
            End If

            If Not destProject Is Nothing Then
                uc.chkStartProcess.Checked = Me._startRoute

                ' Only process routes are listed; key 0 with an empty name is added first, so the
                ' combo offers an empty choice meaning no route.
                destProject.Routes.Filter.Type = FBEnumerations.RouteType.Process
                destProject.Routes.Fill()

                Dim dic As New Dictionary(Of Integer, String)
                dic.Add(0, "")
                For Each Rte As Route In destProject.Routes
                    dic.Add(Rte.RouteID, Rte.Name)

                    Rte.Revisions.Filter.LoadDiagram = False
                    Rte.Revisions.Fill()

                    Dim nonPublishedRevCount As Int32 = 0
                    ' A published revision adds its published route with a "---" prefix unless
                    ' that route is hidden; unpublished revisions are counted for the removal
                    ' check below.
                    For Each rev As ProcessRouteRevision In Rte.Revisions
                        If rev.PublishedRouteID <> 0 Then
                            Dim pubRoute As Route = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, rev.PublishedRouteID)
                            If pubRoute.Hidden = False Then
                                dic.Add(pubRoute.RouteID, "---" + pubRoute.Name)
                            End If
                        Else
                            If Not rev.Published Then
                                nonPublishedRevCount += 1
                            End If
                        End If
                    Next

                    'All the revisions are not published
                    If nonPublishedRevCount = Rte.Revisions.Count Then
                        ' A route with no revisions is removed as well, since its count of 0
                        ' equals the unpublished count of 0.
                        dic.Remove(Rte.RouteID)
                    End If
                Next

                uc.cmbProcess.DisplayMember = "Value"
                uc.cmbProcess.ValueMember = "Key"
                uc.cmbProcess.DataSource = New BindingSource(dic, Nothing)

                ' Selects each item in turn until its key equals the saved route id; if none
                ' matches, the last pass clears the selection. A saved id of 0 selects the empty
                ' first entry.
                For i As Integer = 0 To uc.cmbProcess.Items.Count - 1
                    uc.cmbProcess.SelectedIndex = i
                    If uc.cmbProcess.SelectedValue = Me._routeId Then
                        Exit For
                    ElseIf i = uc.cmbProcess.Items.Count - 1 Then
                        uc.cmbProcess.SelectedIndex = -1
                    End If
                Next
            End If

            ' Saved pairs become mapping rows, looking up the left number in the current project
            ' and the right number in the destination project; with no destination or no saved
            ' string, the control builds its own rows.
            If Not destProject Is Nothing AndAlso Not String.IsNullOrEmpty(_fieldMappingsString) Then

                If Not String.IsNullOrEmpty(Me._fieldMappingsString) Then
                    Dim tokens() As String = _fieldMappingsString.Split(New Char() {","})

                    For Each pair As String In tokens
                        Dim fromto() As String = pair.Split(New Char() {":"})
                        uc.AddFieldMapping(uc.pnlMapFields, Context.Project.Fields.FindField(Convert.ToInt64(fromto(0))), destProject.Fields.FindField(Convert.ToInt64(fromto(1))))
                    Next
                End If
            Else
                'rebuild field mappings in case they are not saved
                uc.RepopulateFieldMappings()
            End If
        Catch ex As Exception
            Throw
        End Try

        Return uc
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Dim destProj As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Me._destinationProjectId)
        Dim destFile As File = Nothing
        ' Locking rights on the current file are checked before anything is read or changed.
        Context.Business.CheckLockingRights(Context.File)

        Dim createNewFile As Boolean = True

        If Not Me._alwaysCreateNewFile Then
            ' The source field's text becomes both the lower and upper bound of the destination
            ' field filter, so only files holding that value are returned; "~" is appended for
            ' field types other than auto counter, date and number.
            Dim matchedFieldValue = Context.File.Field(CInt(_sourceMatchedFieldId)).ToString()
            destProj.Fields.Fill()
            Dim destFld = destProj.Fields.FindField(Me._destMatchedFieldId)

            If Not destFld Is Nothing AndAlso
                   Not destFld.Type = FBEnumerations.FieldType.AutoCounter AndAlso
                   Not destFld.Type = FBEnumerations.FieldType.DateField AndAlso
                   Not destFld.Type = FBEnumerations.FieldType.Number Then
                matchedFieldValue = matchedFieldValue + "~"
            End If

            destProj.Files.Filter.Field(CInt(_destMatchedFieldId)) = matchedFieldValue
            destProj.Files.Filter.FieldTo(CInt(_destMatchedFieldId)) = matchedFieldValue
            destProj.Files.Fill()
            ' The first file returned becomes the merge target, and no new file is created.
            If destProj.Files.TotalCount > 0 Then
                createNewFile = False
                destFile = destProj.Files.Item(0)

                ' if the matched file is the current file there is nothing to transfer
                If destFile.FileID = Context.File.FileID Then
                    Return FBEnumerations.RoutingRuleResult.Normal
                End If
            End If
        End If

        'Record field values (higher level)
        Dim fieldvalues As New List(Of String)

        ' Snapshot of every field of the current file, taken before the move path blanks them; the
        ' index is the field number minus one, so pair "3:5" writes fieldvalues(2), the old field
        ' 3, into field 5.
        For I As Integer = 1 To FBFunctions.FieldCount
            fieldvalues.Add(Context.File.Field(I))
        Next

        ' Move without a match: the current file itself joins the destination project, its fields
        ' are blanked and only mapped fields are refilled, so unmapped values are lost. Its
        ' documents stay attached, which is why the route starts on the current document.
        If (Not _copy) Then 'MOVE
            If (createNewFile) Then 'GO get the FILE
                destFile = Context.File
                destProj.Files.Add(destFile)
                For I As Integer = 1 To FBFunctions.FieldCount
                    destFile.Field(I) = ""
                Next

                ' Empty tokens are dropped, so an empty mapping string maps no fields.
                Dim tokens() As String = _fieldMappingsString.Split(New Char() {","}, StringSplitOptions.RemoveEmptyEntries)

                For Each pair As String In tokens
                    Dim fromto() As String = pair.Split(New Char() {":"})

                    ' Numbers are parsed with Convert.ToInt32, so a non-numeric token throws and
                    ' stops the transfer.
                    Dim fromNumber As Int64 = Convert.ToInt32(fromto(0))
                    Dim toNumber As Int64 = Convert.ToInt32(fromto(1))

                    If Not toNumber = -1 Then
                        destFile.Field(CInt(toNumber)) = fieldvalues(CInt(fromNumber - 1))
                    End If
                Next

                ' The tag is set before saving so that this save is marked as a move.
                destFile.Tag = "MOVEFILE"
                destFile.Save()

                If Me._startRoute AndAlso Me._routeId <> 0 Then
                    Context.Business.RouteStart(FBEnumerations.RouteType.Process,
                                              Me._routeId,
                                              FBEnumerations.ObjectType.Document,
                                              Context.Document.DocumentID,
                                              "",
                                              False,
                                              New DateTime(1990, 1, 1))
                End If

                ' Returning here skips the document copy and move steps below, which the moved
                ' file does not need.
                Return FBEnumerations.RoutingRuleResult.Normal

            End If
        End If

        ' Reached when copying, or when moving into a matched file; a new file is created only
        ' when no match was found.
        If createNewFile Then
            destFile = destProj.Files.AddNew
            Context.Business.WireObject(destFile)
        End If

        ' The same mapping as the move path, but applied over the matched file's existing values,
        ' so its unmapped fields keep their contents.
        If Not destFile Is Nothing Then
            Dim tokens() As String = _fieldMappingsString.Split(New Char() {","}, StringSplitOptions.RemoveEmptyEntries)

            For Each pair As String In tokens
                Dim fromto() As String = pair.Split(New Char() {":"})

                Dim fromNumber As Int64 = Convert.ToInt32(fromto(0))
                Dim toNumber As Int64 = Convert.ToInt32(fromto(1))

                If Not toNumber = -1 Then
                    destFile.Field(CInt(toNumber)) = fieldvalues(CInt(fromNumber - 1))
                End If

            Next

            ' New files are saved with the NewFile style, matched files with a plain Save.
            If createNewFile Then
                destFile.Save(FBEnumerations.FileSaveStyle.NewFile)
            Else
                destFile.Save()
            End If

            ' Both document lists are filled so the loops below see the current documents.
            Context.File.Documents.Fill()
            destFile.Documents.Fill()

            ' Each document is populated and cloned; zeroing DocumentID makes the save store a new
            ' document, whose id is recorded when it came from the triggering document.
            If Me._copy Then
                For Each destDoc As Document In Context.File.Documents
                    destDoc.PopulateDocument(False)
                    Dim newDoc As Document = destDoc.Clone()
                    newDoc.DocumentID = 0
                    destFile.Documents.Add(newDoc, True)
                    newDoc.Save()

                    'DOCUMENT THAT TRIGGERED ORIGINAL FILE TRANSFER ROUTE
                    If destDoc.DocumentID = Context.Document.DocumentID Then
                        _docIdToRoute = newDoc.DocumentID
                    End If
                Next
                destFile.Documents.Sync()
                destFile.Save()
            Else
                ' Documents are taken from a separate list, added to the destination file, and the
                ' source file is deleted only after the destination has been saved.
                Dim tempDocs As List(Of Document) = Context.File.Documents.Cast(Of Document).ToList
                For Each destDoc As Document In tempDocs
                    destFile.Documents.Add(destDoc)

                    'DOCUMENT THAT TRIGGERED ORIGINAL FILE TRANSFER ROUTE
                    If destDoc.DocumentID = Context.Document.DocumentID Then
                        _docIdToRoute = destDoc.DocumentID
                    End If
                Next
                destFile.Documents.Sync()
                destFile.Save()
                Context.File.Delete()

            End If
        End If

        ' The route starts on the destination's copy of the triggering document, or on the same
        ' document when it was moved.
        If Me._startRoute AndAlso Me._routeId <> 0 Then
            Context.Business.RouteStart(FBEnumerations.RouteType.Process,
                                              Me._routeId,
                                              FBEnumerations.ObjectType.Document,
                                              Me._docIdToRoute,
                                              "",
                                              False,
                                              New DateTime(1990, 1, 1))
        End If

        Return FBEnumerations.RoutingRuleResult.Normal

    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Validation always succeeds, whatever the settings.
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            ' A blank 16 by 16 bitmap serves as the icon.
            Return New Bitmap(16, 16)
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Transfers File and Line Items between Projects"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "File Transfer"
        End Get
    End Property

    Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        ' Resets every setting so that an imported action starts unconfigured; Nothing gives False
        ' for the Boolean properties and 0 for the Long ones.
        Me._destinationProjectId = 0
        Me._copy = Nothing
        Me._alwaysCreateNewFile = Nothing
        Me._startRoute = Nothing
        Me._routeId = Nothing
        Me._sourceMatchedFieldId = Nothing
        Me._destMatchedFieldId = Nothing
        Me._fieldMappingsString = ""
    End Sub

    Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest

    End Sub
End Class
End Namespace
