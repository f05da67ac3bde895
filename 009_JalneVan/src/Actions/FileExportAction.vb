' Exports the current file's index field values to a CSV file in a configured folder, its
' documents as separate files, or both. ConfigScreen fills a user control from the stored
' settings, and ConfigSave copies the control's values back into the auto-property backing fields.
' Execute then reads those same settings, running ExportCsv before ExportImages when both are
' selected. ImportRequest and ImportResolveRequest keep the chosen CSV name field valid when a
' configuration is moved to another project: the first reports a missing field, and the second
' swaps in the field the user picked.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DiagramDesigner.Resources
Imports System.ComponentModel
Imports DiagramDesigner

Namespace Actions
Public Class FileExportAction
    Inherits Action
    Implements IARR_ExportImport
    ''' <summary>
    ''' The Description attributes supply the display text when FBFunctions.DatasetFromEnumeration
    ''' builds the export-type combo rows.
    ''' </summary>
    Enum ExportType
        <Description("CSV Only")> CsvOnly
        <Description("CSV with Images")> CsvWithImages
        <Description("Images Only")> ImagesOnly
    End Enum

    Public Property Description As String
    Public Property SelectedExportType As ExportType = ExportType.CsvOnly
    ''' <summary>
    ''' Sentinel key meaning "name the CSV after the file's FileID" instead of after an index
    ''' field's value.
    ''' </summary>
    Private _defaultCsvName As String = "--fileid--"
    Public Property SelectedCsvName As String
    Public Property IncludeColumnHeaderRow As Boolean

    Public Property ExportFolderPath As String
    Public Property OverwriteIfFileExists As Boolean
    Private _columnDelimiter As String = ","

    ''' <summary>
    ''' Tab is stored as the two literal characters backslash and t. ExportCsv converts it to a real
    ''' tab, and ConfigScreen matches on it.
    ''' </summary>
    Public Property ColumnDelimiter As String
        Get
            Return _columnDelimiter
        End Get
        Set(value As String)
            _columnDelimiter = value
        End Set
    End Property

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_UpdateValue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Export file index fields and documents to a network folder"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "File Export"
        End Get
    End Property

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        ' do not yet add to export
    End Sub

    ''' <summary>
    ''' Only runs the check when the CSV name is an index field name rather than the FileID
    ''' sentinel. The project fields are filtered by that name, and a ProjectFieldDoesNotExist item
    ''' is logged if none match.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If (Not String.IsNullOrEmpty(_defaultCsvName)) AndAlso Not _selectedCsvName.Equals(_defaultCsvName) Then
            Context.Project.Fields.Filter.Name = _selectedCsvName
            Context.Project.Fields.Fill()
            If (Context.Project.Fields.TotalCount < 1) Then lineItems.Add(New ImportErrorLineItem(String.Format("Could not find Index Field ""{0}""", _selectedCsvName), ImportErrorLineItem.ErrorType.ProjectFieldDoesNotExist, di_Guid, _selectedCsvName, Context.Business.LoggedInUser.Admin))
        End If
    End Sub

    Public Sub ImportResolveRequest(ByVal lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' IsMeCheck ties the error item to this action by error type and the stored field name.
        ' ResolvedID is then used to find the replacement field, whose name becomes the new CSV
        ' name.
        If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.ProjectFieldDoesNotExist, _selectedCsvName) Then
            Context.Business.GetCollection(Context.Project.Fields)
            Dim field As JalneVan.Field = Context.Project.Fields.FindField(lineItem.ResolvedID)
            If Not (field Is Nothing) Then
                _selectedCsvName = field.Name
                lineItem.Resolved = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the VB auto-property backing fields directly. The delimiter stays unchanged if no
    ''' radio button is checked.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
        Dim ucFE As FileExportActionUC = UC
        _description = ucFE.txtDescription.Text
        _selectedExportType = ucFE.cmbExportType.SelectedValue
        _selectedCsvName = ucFE.cmbCsvName.SelectedValue.ToString
        _includeColumnHeaderRow = ucFE.chkIncludeHeaderRow.Checked
        _exportFolderPath = ucFE.txtExportLocation.Text
        _overwriteIfFileExists = ucFE.chkOverwriteIfFileExists.Checked
        If ucFE.radioButtonTab.Checked Then
            _columnDelimiter = "\t"
        ElseIf ucFE.radioButtonSemicolon.Checked Then
            _columnDelimiter = ";"
        ElseIf ucFE.radioButtonSpace.Checked Then
            _columnDelimiter = " "
        ElseIf ucFE.radioButtonComma.Checked Then
            _columnDelimiter = ","
        ElseIf ucFE.radioButtonOther.Checked Then
            _columnDelimiter = ucFE.txtBoxOther.Text
        End If

        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(ShortDescription)

        Dim configScreenUC As New FileExportActionUC
        ' Cloud mode shows two warning labels and moves the group boxes and checkbox down to make
        ' room for them.
        If Context.Business.IsCloud Then
            configScreenUC.lblCloudWarning.Visible = True
            configScreenUC.groupBox1.Top = 50
            configScreenUC.groupBox4.Top = 176
            configScreenUC.groupBox2.Top = 255
            configScreenUC.lblExportPathWarning.Visible = True
            configScreenUC.chkOverwriteIfFileExists.Top = 69
        End If
        configScreenUC.txtDescription.Text = _description
        ' export
        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration(_selectedExportType)

        configScreenUC.cmbExportType.DisplayMember = "Display"
        configScreenUC.cmbExportType.ValueMember = "Value"
        configScreenUC.cmbExportType.DataSource = ds.Tables(0)
        ' SelectedValue is set to the enum's integer as a string, so it matches the Value column
        ' of the dataset rows.
        configScreenUC.cmbExportType.SelectedValue = Convert.ToInt32(_selectedExportType).ToString

        ' The sentinel entry comes first, so "File ID" heads the list. Dictionary.Add throws if a
        ' field name repeats a key already present, including the sentinel.
        Dim nvc As New Dictionary(Of String, String) From {
            {_defaultCsvName, "File ID"}
        }

        Context.Project.Fields.Fill()

        For Each field As JalneVan.Field In Context.Project.Fields
            nvc.Add(field.Name, field.Name)
        Next

        configScreenUC.cmbCsvName.DisplayMember = "Value"
        configScreenUC.cmbCsvName.ValueMember = "Key"
        configScreenUC.cmbCsvName.DataSource = New BindingSource(nvc, Nothing)

        ' An unset CSV name falls back to the sentinel, so a new action defaults to naming by
        ' FileID.
        configScreenUC.cmbCsvName.SelectedValue = IIf(String.IsNullOrEmpty(SelectedCsvName), _defaultCsvName, SelectedCsvName)

        configScreenUC.chkIncludeHeaderRow.Checked = _includeColumnHeaderRow
        ' Any delimiter that is not one of the four presets selects "Other" and shows the raw
        ' text.
        Select Case _columnDelimiter
            Case "\t"
                configScreenUC.radioButtonTab.Checked = True
            Case ";"
                configScreenUC.radioButtonSemicolon.Checked = True
            Case " "
                configScreenUC.radioButtonSpace.Checked = True
            Case ","
                configScreenUC.radioButtonComma.Checked = True
            Case Else
                configScreenUC.radioButtonOther.Checked = True
                configScreenUC.txtBoxOther.Text = _columnDelimiter
        End Select
        configScreenUC.txtExportLocation.Text = _exportFolderPath

        configScreenUC.chkOverwriteIfFileExists.Checked = _overwriteIfFileExists
        Return configScreenUC
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        ' CsvWithImages satisfies both checks, so it writes the CSV and then the documents.
        If (_selectedExportType = ExportType.CsvWithImages OrElse _selectedExportType = ExportType.CsvOnly) Then
            ExportCsv()
        End If
        If (_selectedExportType = ExportType.CsvWithImages OrElse _selectedExportType = ExportType.ImagesOnly) Then
            ExportImages()
        End If
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Private Sub ExportCsv()
        ' Converts the stored "\t" marker into a real tab and writes the result back to the field.
        _columnDelimiter = IIf(_columnDelimiter.Equals("\t"), _columnDelimiter.Replace("\t", vbTab), _columnDelimiter)
        Context.Project.Fields.Fill()

        Dim contents As String = ""
        Dim headers As String = ""
        Dim listLines As New List(Of String)
        Dim filename As String
        If (_selectedCsvName.Equals(_defaultCsvName)) Then
            filename = Context.File.FileID.ToString
        Else
            Dim field As JalneVan.Field = Context.Project.Fields.FindField(_selectedCsvName)
            If Not (field Is Nothing) Then
                filename = RemoveIllegalFilePathCharacters(Context.File.Field(field.Number))
            Else
                ' Routing fails outright if the configured name field no longer exists in the
                ' project.
                Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New Exception("File Export Error: Field selected for CSV name does not exist."), Context.Business)
            End If

        End If

        ' Builds one quoted cell per field, doubling embedded quotes and adding a trailing
        ' delimiter. With a comma delimiter, the values A and say "hi" give "A","say ""hi""",
        For index = 0 To Context.Project.Fields.Count - 1
            Dim field_l As JalneVan.Field = Context.Project.Fields(index)
            If (field_l.Type.Equals(FBEnumerations.FieldType.ProjectLink)) Then
                ' For a project-link field, the stored value is used to look up the linked file.
                ' That file's key visual mask is exported in place of the raw value, or an empty
                ' cell if nothing is found.
                Dim files As FileCollection = field_l.GetProjectLinkFiles(Context.Business, Context.Project.Fields(index).ProjectLinkID, String.Empty, False, 1, 1, Context.File.Field(Context.Project.Fields(index).Number), False)
                If (Not files Is Nothing AndAlso files.Count > 0) Then
                    Dim keyMask As String = files(0).GetKeyVisualMaskValue
                    contents &= String.Format("""{0}""{1}", String.Concat(keyMask).Replace("""", """"""), _columnDelimiter)
                Else
                    contents &= String.Format("""{0}""{1}", String.Empty, _columnDelimiter)
                End If
            Else
                contents &= String.Format("""{0}""{1}", String.Concat(Context.File.Field(Context.Project.Fields(index).Number)).Replace("""", """"""), _columnDelimiter)
            End If
        Next
        If _selectedExportType = ExportType.CsvWithImages Then
            Context.File.Documents.Filter.FileID = Context.File.FileID
            Context.Business.GetCollection(Context.File.Documents)
            If Context.File.Documents.Count > 0 Then
                ' One CSV line per document, each repeating the full field row. With a comma
                ' delimiter, EnableSeparators on, no separator, divider X and document 42.pdf, the
                ' row is followed by ,"X","42.pdf"
                For Each doc As JalneVan.Document In Context.File.Documents
                    ' A document with no separator adds a bare delimiter, so the column count of
                    ' data lines stays the same.
                    Dim s As String = IIf(String.IsNullOrEmpty(doc.Separator),
                                                _columnDelimiter,
                                                ("""" + doc.Separator + """" + _columnDelimiter))
                    Dim d As String = IIf(String.IsNullOrEmpty(doc.Divider),
                                                _columnDelimiter,
                                                ("""" + doc.Divider + """" + _columnDelimiter))
                    listLines.Add(String.Format("{0}{1}{2}""{3}.{4}""", contents, IIf(Context.Project.EnableSeparators, s, String.Empty), d, doc.DocumentID, doc.Extension))
                Next
            Else
                ' Trim removes delimiter characters from both ends. The row starts with a quote,
                ' so only the trailing delimiter goes.
                listLines.Add(contents.Trim(_columnDelimiter.ToCharArray))
            End If
        Else
            listLines.Add(contents.Trim(_columnDelimiter.ToCharArray))
        End If
        For Each field As JalneVan.Field In Context.Project.Fields
            headers &= field.Name & _columnDelimiter
        Next

        ' Header columns for Separator, Divider and Document are added only when document lines
        ' were produced, so they line up with the data columns.
        If _selectedExportType = ExportType.CsvWithImages Then
            If Context.File.Documents.Count > 0 Then
                If Context.Project.EnableSeparators Then
                    headers &= String.Format("Separator{0}", _columnDelimiter)
                End If
                headers &= String.Format("Divider{0}Document", _columnDelimiter)
            End If
        End If

        ' Overwrite replaces the whole file. Otherwise lines are appended, and the header row is
        ' written only when the file does not exist yet, so repeated runs do not repeat it.
        If _overwriteIfFileExists Then
            If _includeColumnHeaderRow Then listLines.Insert(0, headers.Trim(_columnDelimiter.ToCharArray))
            System.IO.File.WriteAllLines(_exportFolderPath & "\\" & filename & ".csv", listLines)
        Else
            If _includeColumnHeaderRow AndAlso Not System.IO.File.Exists(_exportFolderPath & "\\" & filename & ".csv") Then listLines.Insert(0, headers.Trim(_columnDelimiter.ToCharArray))
            System.IO.File.AppendAllLines(_exportFolderPath & "\\" & filename & ".csv", listLines)
        End If
    End Sub

    ''' <summary>
    ''' Builds a regex character class from every invalid file-name and path character, escaped, and
    ''' deletes each match. For example, Smith/Jones: 2 becomes SmithJones 2.
    ''' </summary>
    Private Function RemoveIllegalFilePathCharacters(ByVal filePath As String) As String
        Dim regexSearch As String = New String(Path.GetInvalidFileNameChars()) & New String(Path.GetInvalidPathChars())
        Dim r As Regex = New Regex(String.Format("[{0}]", Regex.Escape(regexSearch)))
        Return r.Replace(filePath, "")
    End Function

    Private Sub ExportImages()
        Context.File.Documents.Filter.FileID = Context.File.FileID
        Context.Business.GetCollection(Context.File.Documents)

        For Each doc As JalneVan.Document In Context.File.Documents
            Try
                ' A trailing backslash on the folder is trimmed so the joined path has exactly one
                ' separator. Each file is named DocumentID.Extension.
                Dim filepath As String = String.Format("{0}\{1}.{2}", _exportFolderPath.TrimEnd("\"c), doc.DocumentID, doc.Extension)

                doc.PopulateDocument()

                ' Eform documents are rebuilt before saving unless their trimmed, upper-cased
                ' extension appears in the Office list string. Structured eforms are merged with
                ' the file's data, and others have their web view stored as UTF-8 bytes.
                If doc.EformID <> 0 And Not "DOC, DOCX, XLS, XLSX".Contains(doc.Extension.ToUpper.Trim) Then
                    Dim eformItem As Eform = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, doc.EformID)
                    If eformItem.Type = FBEnumerations.EformType.Structured Then
                        Context.Business.MergeEform(Context.File, doc, eformItem)
                        doc.SaveToDisk(filepath)
                    Else
                        Dim content As String = eformItem.GetWebView(doc.DocumentID, "", "", False, False, "", False, False, False, False)
                        Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(content)
                        doc.BinaryData = byteArray
                        doc.SaveToDisk(filepath)
                    End If
                Else
                    doc.SaveToDisk(filepath)
                End If

            Catch ex As Exception
                ' A failure on one document is logged and the loop continues with the next, so
                ' Execute still returns Normal.
                Context.Business.LogException(FBEnumerations.ErrorCodes.Workflow_Error_No_Document, ex, System.Environment.StackTrace, "")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' No settings are checked, so any configuration is accepted.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

End Class
End Namespace
