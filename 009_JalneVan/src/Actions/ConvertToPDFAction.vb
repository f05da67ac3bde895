' Turns documents in the current file into a single PDF and saves it as a new document in that
' file, as a configurable routing action. ConfigScreen fills a ConvertToPDFUC from the stored
' settings, and ConfigSave reads the same controls back into the properties. The Term-typed
' properties also round-trip through XML using TermSerializer. At run time Execute binds each Term
' to the current Context, builds a DocumentCollection according to the chosen source type, and
' passes it to ConvertToPDF. ConvertToPDF renders that collection with Aspose into one memory
' stream, and only when the stream is non-empty does it save the new PDF and optionally make it
' the routed item.
Imports System.IO
Imports DiagramDesigner
Imports JalneVan.Conditions
Imports Aspose.Pdf.Devices

Namespace Actions
    ''' <summary>
    ''' Routing action whose enum and Boolean settings are fixed at design time, while its three
    ''' Term settings are evaluated at run time against the Context bound in Execute.
    ''' </summary>
    Public Class ConvertToPDFAction
        Inherits Action
        Implements IARR_ExportImport

        ''' <summary>
        ''' Starts as Tiff, so a newly placed action shows the TIFF options, and LongDescription
        ''' returns the TIFF text until another type is saved.
        ''' </summary>
        Private m_ConvertDocumentType As FBEnumerations.DocumentTypes = FBEnumerations.DocumentTypes.Tiff
        ''' <summary>
        ''' Evaluated to a divider name in the Tiff branch only. An empty result switches to
        ''' converting the file's documents that have no divider.
        ''' </summary>
        Private m_divider As JalneVan.Conditions.Term
        ''' <summary>
        ''' Picks the first, the last or every document of the filtered divider. It is only read in
        ''' the Tiff branch of Execute.
        ''' </summary>
        Private m_docSelectType As FBEnumerations.DocsInDivider
        ''' <summary>
        ''' Evaluated to the new PDF's name. When it is Nothing, the PDF is saved with an empty
        ''' name.
        ''' </summary>
        Private m_docName As JalneVan.Conditions.Term
        ''' <summary>
        ''' Evaluated to the new PDF's divider. When it is Nothing, the PDF takes the current
        ''' document's divider instead.
        ''' </summary>
        Private m_SaveToDiv As JalneVan.Conditions.Term

        Public Property ConvertDocumentType() As FBEnumerations.DocumentTypes
            Get
                Return m_ConvertDocumentType
            End Get
            Set(ByVal Value As FBEnumerations.DocumentTypes)
                m_ConvertDocumentType = Value
            End Set
        End Property
        ''' <summary>
        ''' The XmlElement attribute names TermSerializer as the type used for this Term when the
        ''' action is serialized; DocName and SaveToDiv carry the same attribute.
        ''' </summary>
        <Xml.Serialization.XmlElement(GetType(TermSerializer))>
        Public Property Divider() As JalneVan.Conditions.Term
            Get
                Return m_divider
            End Get
            Set(ByVal Value As JalneVan.Conditions.Term)
                m_divider = Value
            End Set
        End Property
        Public Property DocSelectType() As FBEnumerations.DocsInDivider
            Get
                Return m_docSelectType
            End Get
            Set(ByVal Value As FBEnumerations.DocsInDivider)
                m_docSelectType = Value
            End Set
        End Property
        <Xml.Serialization.XmlElement(GetType(TermSerializer))>
        Public Property DocName() As JalneVan.Conditions.Term
            Get
                Return m_docName
            End Get
            Set(ByVal Value As JalneVan.Conditions.Term)
                m_docName = Value
            End Set
        End Property
        ''' <summary>
        ''' When True, the saved PDF replaces the current document in Context, and the routed item
        ''' is re-pointed at it.
        ''' </summary>
        Private m_MakeRoutedDoc As Boolean = False

        <Xml.Serialization.XmlElement(GetType(TermSerializer))>
        Public Property SaveToDiv() As JalneVan.Conditions.Term
            Get
                Return m_SaveToDiv
            End Get
            Set(ByVal value As JalneVan.Conditions.Term)
                m_SaveToDiv = value
            End Set
        End Property
        Public Property MakeRoutedDoc() As Boolean
            Get
                Return m_MakeRoutedDoc
            End Get
            Set(value As Boolean)
                m_MakeRoutedDoc = value
            End Set
        End Property
        ''' <summary>
        ''' If no radio button is checked, ConvertDocumentType keeps its earlier value.
        ''' DocSelectType is only taken from the combo for TIFF, so choosing Word or Html leaves the
        ''' previous selection stored. The three Terms are copied whatever type is chosen.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
            'determine type action first
            ValidateContext(ShortDescription)
            Dim savevalue As Boolean

            Dim temp As ConvertToPDFUC = CType(UC, ConvertToPDFUC)
            If temp.rdbTiff.Checked = True Then
                ConvertDocumentType = FBEnumerations.DocumentTypes.Tiff
                ' The combo's ValueMember is the "Value" column of the enumeration dataset, so
                ' CInt stores the DocsInDivider number itself.
                DocSelectType = CInt(temp.cboDocument.SelectedValue)
            ElseIf temp.rdbWord.Checked = True Then
                ConvertDocumentType = FBEnumerations.DocumentTypes.Word
            ElseIf temp.rdbHtml.Checked = True Then
                ConvertDocumentType = FBEnumerations.DocumentTypes.Html
            End If
            MakeRoutedDoc = temp.chkPDFAsRI.Checked
            DocName = temp.pdfNameTermUC.Term
            Divider = temp.divTermUC.Term
            SaveToDiv = temp.saveToDivTermUC.Term
            Return savevalue
        End Function

        ''' <summary>
        ''' Builds a fresh control on every call. The term editors get the same Context so they can
        ''' offer its fields while a Term is being edited.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            'determine type action first
            ValidateContext(ShortDescription)
            Dim config As New ConvertToPDFUC()

            config.lblDescription.Text = LongDescription
            config.divTermUC.Context = Context
            config.pdfNameTermUC.Context = Context
            config.saveToDivTermUC.Context = Context

            ' The combo is bound to the table built from the DocsInDivider enumeration, showing
            ' the "Display" column and returning the "Value" column.
            Dim nds As DataSet = FBFunctions.DatasetFromEnumeration("DocsInDivider")
            config.cboDocument.ValueMember = "Value"
            config.cboDocument.DisplayMember = "Display"
            config.cboDocument.DataSource = nds.Tables(0)
            config.saveToDivTermUC.Term = SaveToDiv
            config.pdfNameTermUC.Term = DocName

            config.chkPDFAsRI.Checked = m_MakeRoutedDoc

            ' The Divider term and the page choice are only restored for TIFF; for Word and Html
            ' only the radio button is set.
            If ConvertDocumentType = FBEnumerations.DocumentTypes.Tiff Then
                config.rdbTiff.Checked = True
                config.divTermUC.Term = Divider
                ' Selection is matched by list position against the stored enum value. For
                ' DocSelectType 1 the loop stops at index 1; if no index matches, the last item
                ' stays selected.
                For x As Integer = 0 To config.cboDocument.Items.Count - 1
                    config.cboDocument.SelectedIndex = x
                    If config.cboDocument.SelectedIndex = DocSelectType Then Exit For
                Next
            ElseIf ConvertDocumentType = FBEnumerations.DocumentTypes.Word Then
                config.rdbWord.Checked = True
            ElseIf ConvertDocumentType = FBEnumerations.DocumentTypes.Html Then
                config.rdbHtml.Checked = True
            End If

            Return config
        End Function
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            ' Terms must have Context assigned before they are evaluated, both here and later in
            ' ConvertToPDF when the name and divider of the PDF are read.
            ValidateContext("Convert To PDF Action")

            If Not DocName Is Nothing Then
                DocName.Context = Context
            End If
            If Not SaveToDiv Is Nothing Then
                SaveToDiv.Context = Context
            End If
            Dim fbDocs As New DocumentCollection

            If m_ConvertDocumentType = FBEnumerations.DocumentTypes.Tiff Then
                Dim strDivName As String = ""
                If Not Divider Is Nothing Then
                    Divider.Context = Context
                    strDivName = Divider.Evaluate(Nothing).ToString
                End If
                ' With a named divider, the file's document list is filtered to that divider and,
                ' when the project uses separators, to the current document's separator. It is
                ' then sorted by SortOrder, so "first" and "last" follow that order.
                If Not String.IsNullOrEmpty(strDivName) Then
                    Context.File.Documents.Filter.Divider = strDivName
                    If Context.Project.EnableSeparators Then
                        Context.File.Documents.Filter.Separator = Context.Document.Separator
                    End If
                    Context.File.Documents.Filter.Sort = "SortOrder"
                    Context.File.Documents.Fill()

                    ' FirstPage and LastPage each add at most one document, and the Count checks
                    ' keep an empty divider from being indexed. Any other DocsInDivider value adds
                    ' every filtered document.
                    If m_docSelectType = FBEnumerations.DocsInDivider.FirstPage Then
                        If Context.File.Documents.Count > 0 Then fbDocs.Add(Context.File.Documents(0))
                    ElseIf m_docSelectType = FBEnumerations.DocsInDivider.LastPage Then
                        If Context.File.Documents.Count > 0 Then fbDocs.Add(Context.File.Documents(Context.File.Documents.Count - 1))
                    Else
                        For Each d As Document In Context.File.Documents
                            fbDocs.Add(d)
                        Next
                    End If
                    Context.Business.WireCollection(fbDocs)
                    ConvertToPDF(fbDocs)
                Else
                    'DMS_774 - if no div is selected, convert the docs in the file that have no divider to a single PDF
                    Context.File.Documents.Fill()
                    ' Only documents whose Divider is exactly the empty string are collected here.
                    For Each doc As Document In Context.File.Documents
                        If doc.Divider = "" Then
                            fbDocs.Add(doc)
                        End If
                    Next
                    Context.Business.WireCollection(fbDocs)
                    ConvertToPDF(fbDocs)
                End If
            ElseIf m_ConvertDocumentType = FBEnumerations.DocumentTypes.Word Then
                ' Word and Html conversions always work on the current document alone, ignoring
                ' Divider and DocSelectType.
                fbDocs.Add(Context.Document)
                Context.Business.WireCollection(fbDocs)
                ConvertToPDF(fbDocs)
            ElseIf m_ConvertDocumentType = FBEnumerations.DocumentTypes.Html Then
                fbDocs.Add(Context.Document)
                Context.Business.WireCollection(fbDocs)
                ConvertToPDF(fbDocs)
            End If

            ' Returns Normal whether or not a PDF was actually produced.
            Return FBEnumerations.RoutingRuleResult.Normal
        End Function
        Private Sub ConvertToPDF(ByVal fbDocs As DocumentCollection)
            Dim PDFDoc As New Aspose.Pdf.Document
            Dim ms As New System.IO.MemoryStream
            Try
                'Load license from resources
                Dim AsposeLicense As Aspose.Pdf.License
                ' The license is read from an embedded resource and applied before any Aspose
                ' object is used.
                Dim data As Byte() = My.Resources.Aspose_Total
                Dim dataStream As MemoryStream = New MemoryStream(data)
                AsposeLicense = New Aspose.Pdf.License
                AsposeLicense.SetLicense(dataStream)

                If m_ConvertDocumentType = FBEnumerations.DocumentTypes.Word Then
                    'Load Words License
                    Dim wordsLicense As Aspose.Words.License = New Aspose.Words.License
                    ' A fresh stream over the same bytes is needed because the PDF license has
                    ' already read the first one.
                    dataStream = New MemoryStream(data)
                    wordsLicense.SetLicense(dataStream)

                    'Loop through documents and save binary
                    For Each d As Document In fbDocs
                        ' Binary content is loaded on demand for documents fetched without it.
                        If d.BinaryData Is Nothing Then
                            d.PopulateDocument(True)
                        End If
                        Dim dExt As String = d.Extension
                        'Check for Word document type
                        If dExt.ToUpper.StartsWith("DOC", StringComparison.Ordinal) Then
                            Dim dMS As New System.IO.MemoryStream(d.BinaryData)
                            Dim wordDoc As New Aspose.Words.Document(dMS)
                            ' Each Word document is written as PDF into the shared ms, which the
                            ' code after the branches then turns into the saved document.
                            wordDoc.Save(ms, Aspose.Words.SaveFormat.Pdf)
                            dMS.Dispose()
                        End If
                    Next
                ElseIf m_ConvertDocumentType = FBEnumerations.DocumentTypes.Html Then
                    For Each d As Document In fbDocs
                        ' Only web documents are converted; all others in the collection are
                        ' passed over.
                        If d.IsWeb Then
                            Dim eformItem As New Eform
                            ' With no eform ID, the newly constructed Eform is used only for its
                            ' ConvertEformToPDF call.
                            If d.EformID > 0 Then
                                eformItem = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, d.EformID)
                            End If

                            Dim bytes() As Byte
                            ' There are three paths. A web-type eform renders its JSON view, using
                            ' the thread culture's short date pattern in lower case ("M/d/yyyy"
                            ' becomes "m/d/yyyy"). Any other eform first merges file data into the
                            ' document and converts the merged HTML. No eform at all converts the
                            ' document's own bytes, read as UTF-8 HTML.
                            If d.EformID > 0 AndAlso eformItem.Type = FBEnumerations.EformType.Web Then
                                Dim c As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
                                Dim dateFormat As String = c.DateTimeFormat.ShortDatePattern.ToLower
                                Dim jsonString As String = eformItem.GetWebView(d.DocumentID, String.Empty, String.Empty, False, False, dateFormat, False, True, False, True)
                                bytes = eformItem.ConvertEformToPDF(jsonString)
                            ElseIf d.EformID > 0 Then
                                'REPLACE TAGS w/ DOC DATA
                                Context.Business.MergeEform(Context.File, d, eformItem)
                                If IsNothing(d.BinaryData) Then
                                    d.PopulateDocument(True)
                                End If

                                Dim eformHtml As String = System.Text.Encoding.UTF8.GetString(d.BinaryData)
                                bytes = eformItem.ConvertEformToPDF(eformHtml)
                            Else
                                If IsNothing(d.BinaryData) Then
                                    d.PopulateDocument(True)
                                End If

                                Dim eformHtml As String = System.Text.Encoding.UTF8.GetString(d.BinaryData)
                                bytes = eformItem.ConvertEformToPDF(eformHtml)
                            End If

                            ms.Write(bytes, ms.Length, bytes.Length)
                        End If
                    Next
                ElseIf (ConvertDocumentType = FBEnumerations.DocumentTypes.Tiff) Then
                    For Each doc As Document In fbDocs
                        If doc.BinaryData Is Nothing Then
                            doc.PopulateDocument(True)
                        End If
                        ' Non-TIFF documents are passed over, so a collection without TIFFs adds
                        ' no pages.
                        If doc.IsTIFF Then
                            ' ms2 is handed to the PDF image as its ImageStream and must still be
                            ' readable when PDFDoc.Save runs, which is why the Using block
                            ' disposes only the bitmap.
                            Dim ms2 As Stream = New MemoryStream(doc.BinaryData, 0, doc.BinaryData.Length)
                            ' The bitmap is used only to read the pixel width and height that
                            ' drive page orientation and scaling.
                            Using bmp As New Bitmap(ms2)

                                Dim page As Aspose.Pdf.Page = PDFDoc.Pages.Add
                                ' Zero margins let the image span the full page width.
                                page.PageInfo.Margin.Left = 0
                                page.PageInfo.Margin.Right = 0
                                page.PageInfo.Margin.Top = 0
                                page.PageInfo.Margin.Bottom = 0

                                Dim imageWidth As Integer = CType(page.PageInfo.Width, Integer)
                                Dim myImage As New Aspose.Pdf.Image

                                ' Wider-than-tall images get a landscape page. In portrait,
                                ' FixHeight first equals bmp.Height because width cancels out; the
                                ' scaling below then sets the real size.
                                If bmp.Width > bmp.Height Then
                                    page.PageInfo.IsLandscape = True
                                    myImage.FixWidth = page.PageInfo.Width - page.PageInfo.Margin.Left - page.PageInfo.Margin.Right
                                    myImage.FixHeight = page.PageInfo.Height - page.PageInfo.Margin.Top - page.PageInfo.Margin.Bottom
                                Else
                                    page.PageInfo.IsLandscape = False
                                    myImage.FixWidth = imageWidth
                                    myImage.FixHeight = (bmp.Height * imageWidth) / myImage.FixWidth
                                End If

                                Dim scaleFactor As Single = 0
                                ' The scale comes from the fitted width and is applied to both
                                ' dimensions, keeping the aspect ratio. For a 595-wide page and a
                                ' 1700x2200 bitmap it gives 0.35, so the image is 595x770.
                                scaleFactor = CSng(CDec(myImage.FixWidth) / CDec(bmp.Width))

                                myImage.FixWidth = CInt(bmp.Width * scaleFactor)
                                myImage.FixHeight = CInt(bmp.Height * scaleFactor)
                                ' Only the width is clamped to the page, after rounding; the
                                ' height is left as scaled.
                                If myImage.FixWidth > page.PageInfo.Width Then
                                    myImage.FixWidth = page.PageInfo.Width
                                End If
                                myImage.IsBlackWhite = False
                                myImage.ImageStream = ms2
                                page.Paragraphs.Add(myImage)
                            End Using
                        End If
                    Next
                    ' Saves only when at least one TIFF page was added, so ms stays empty and no
                    ' document is created otherwise.
                    If PDFDoc.Pages.Count > 0 Then
                        PDFDoc.Save(ms)
                    End If
                End If

                ' Every branch feeds this single check, so no document is saved when nothing was
                ' converted.
                If ms.ToArray.Length > 0 Then
                    Dim PDFFB As New Document
                    ' The new document is wired through Context.Business and attached to the
                    ' current file before its properties are filled.
                    Context.Business.WireObject(PDFFB)
                    PDFFB.FileID = Context.File.FileID
                    PDFFB.BinaryData = ms.ToArray
                    PDFFB.Extension = "PDF"

                    If Not DocName Is Nothing Then
                        ' Evaluated here with the Context that Execute assigned earlier.
                        PDFFB.Name = DocName.Evaluate(Nothing).ToString
                    Else
                        PDFFB.Name = String.Empty
                    End If
                    If Not SaveToDiv Is Nothing Then
                        PDFFB.Divider = SaveToDiv.Evaluate(Nothing).ToString
                    Else
                        PDFFB.Divider = Context.Document.Divider
                    End If
                    ' The separator always comes from the current document, whatever divider was
                    ' chosen.
                    PDFFB.Separator = Context.Document.Separator
                    PDFFB.Save()

                    ' implement MakeRoutedDoc option
                    If m_MakeRoutedDoc Then
                        ' Runs after PDFFB.Save. Context.Document, the "Document" dictionary entry
                        ' and the routed item are all updated, so later actions work on the PDF.
                        Context.Document = PDFFB
                        Context.Dictionary.Item("Document") = PDFFB
                        ' update RI to reflect current doc
                        Context.RoutedItem.RoutedObjectID = PDFFB.DocumentID
                        Context.RoutedItem.Save()
                    End If
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' The shared output stream is released on success and on failure alike.
                ms.Dispose()
            End Try
        End Sub
        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_Convert
            End Get
        End Property
        Public Overrides ReadOnly Property LongDescription() As String
            Get
                ' Every type other than Tiff, Html included, shows the Word description.
                If ConvertDocumentType = FBEnumerations.DocumentTypes.Tiff Then
                    Return My.Resources.Routing_Action_TiffToPDF_LongDescription
                Else
                    Return My.Resources.Routing_Action_WordToPDF_LongDescription
                End If
            End Get
        End Property
        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return My.Resources.Routing_Rules_String95
            End Get
        End Property

        Public Overrides Function Validate(ByRef message As String) As Boolean

        End Function
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            'no registry entries at this time
            Return
        End Sub

        Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            'no registry entries at this time
            Return
        End Sub

        Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            'no registry entries at this time
            Return
        End Sub
    End Class
End Namespace
