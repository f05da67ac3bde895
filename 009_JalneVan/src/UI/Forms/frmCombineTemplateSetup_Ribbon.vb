' Supplies the conversion, loading and layout routines of the template setup form, where a user
' places matching-value or index-field zones on a sample document. Word and Excel files are
' rendered to a TIFF in a shared temp folder, and the form load decides by screen mode whether
' LoadMatchingValues or LoadIndexFields runs. Both loaders copy the template's entries into the
' form's working lists, show the template document, run OCR when it has no text or words, and then
' add zone annotations to the viewer. Index-field loading adds fixed, barcode and pattern-match
' zones before OCR, while dynamic zones are positioned only after OCR has produced words to
' search.
Imports Microsoft.Win32
Imports JalneVan.BusinessLayer
Imports JalneVan.Viewers
Imports System.Drawing.Imaging
Imports Aspose.Words
Imports Aspose.Words.Saving
Imports JalneVan.Extensions
Imports System.IO
Imports System.Environment
Imports JalneVan.Scanner
Imports JalneVan.Core
Imports System.Text.RegularExpressions
Imports JalneVan.UI.Entities

Namespace UI.Forms
Partial Public Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

#Region "Private Variables"
#End Region

#Region "Functions"
    ''' <summary>
    ''' Loads the file through JalneVan.Document, licenses Aspose.Words from an embedded resource
    ''' and saves the bytes as a TIFF at 160 DPI. Any failure, including the rethrown conversion
    ''' error from the inner block, ends in the outer Catch, so callers get String.Empty instead of
    ''' an exception and must check for it.
    ''' </summary>
    Private Function ConvertWordToTIFFDocument(ByVal WordPath As String) As String
        ' The wait cursor and DoEvents make the cursor show before the blocking load; both exit
        ' paths reset it to the default.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Try
            ShowStatus("Loading Word Document for Conversion")

            Dim objDoc As New JalneVan.Document
            objDoc.LoadFromDisk(WordPath, False)
            Dim ConversionMS As MemoryStream
            Dim wordServicesDLL As Byte() = My.Resources.Aspose_Total
            Dim objLicense As Aspose.Words.License = New Aspose.Words.License()
            ConversionMS = New MemoryStream(wordServicesDLL)
            objLicense.SetLicense(ConversionMS)

            Dim wordStream As Stream = New MemoryStream(objDoc.BinaryData)
            Dim wordDoc As Aspose.Words.Document = Nothing
            ' The name is fixed per extension, so each conversion overwrites the TIFF left by the
            ' one before it.
            Dim TiffFile As String = GetConvertedTempFileName("TIFF")
            ShowStatus("Converting Word Document to TIFF")
            Try
                'Load Word Document From local file into Document object
                wordDoc = New Aspose.Words.Document(wordStream)
                ' One save from page 0 writes every page into the TIFF.
                Dim SaveOptions As New ImageSaveOptions(SaveFormat.Tiff)
                SaveOptions.Resolution = 160.0F
                wordDoc.Save(TiffFile, SaveOptions)
            Catch ex As Exception
                ' The Aspose exception is replaced by the resource message, which the outer Catch
                ' then discards.
                Throw New Exception(My.Resources.Aspose_ConversionError)
            End Try
            ShowStatus("")
            Me.Cursor = Cursors.Default
            Return TiffFile
        Catch ex As Exception
            ShowStatus("")
            Me.Cursor = Cursors.Default
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as the Word conversion but licenses Aspose.Cells, opens the bytes as
    ''' a Workbook and renders it through WorkbookRender, returning String.Empty on any failure.
    ''' </summary>
    Private Function ConvertExcelToTIFFDocument(ByVal ExcelPath As String) As String
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Try

            ShowStatus("Loading Excel Document for Conversion")
            Dim ConversionMS As MemoryStream
            Dim wordServicesDLL As Byte() = My.Resources.Aspose_Total
            ' The license is set before the Workbook is built from the stream, so loading and
            ' rendering happen under it.
            Dim objLicense As Aspose.Cells.License = New Aspose.Cells.License()
            ConversionMS = New MemoryStream(wordServicesDLL)
            objLicense.SetLicense(ConversionMS)

            Dim objDoc As New JalneVan.Document
            objDoc.LoadFromDisk(ExcelPath, False)

            Dim excelStream As Stream = New MemoryStream(objDoc.BinaryData)

            Dim excelDoc As Aspose.Cells.Workbook = Nothing
            Try
                'Load Excel Document From local file into Document object
                excelDoc = New Aspose.Cells.Workbook(excelStream)
            Catch ex As Exception
                Throw New Exception(My.Resources.Aspose_ConversionError)

            End Try

            Dim tiffFile As String = GetConvertedTempFileName("TIFF")
            ShowStatus("Converting Excel Document to TIFF")
            Dim op As New Aspose.Cells.Rendering.ImageOrPrintOptions()
            'Set the output image file format.
            op.ImageFormat = ImageFormat.Tiff
            ' Each worksheet becomes one page of the TIFF rather than being split at print page
            ' breaks.
            op.OnePagePerSheet = True
            'Set the output image resolution.
            op.HorizontalResolution = 300
            op.VerticalResolution = 300
            'Convert the spreadsheet into image file format.
            'Rendering the spreadsheet into the output image file format.
            Try
                Dim wr As New Aspose.Cells.Rendering.WorkbookRender(excelDoc, op)
                wr.ToImage(tiffFile)
            Catch ex As Exception
                Throw New Exception(My.Resources.Aspose_ConversionError)

            End Try
            ShowStatus("")
            Me.Cursor = Cursors.Default
            'convert to tiff
            Return tiffFile
        Catch ex As Exception
            ShowStatus("")
            Me.Cursor = Cursors.Default
            Return String.Empty

        End Try

    End Function
    ''' <summary>
    ''' Returns the Content.FB folder under the user temp path, creating it first if needed; the
    ''' trailing backslash lets callers append a file name with plain concatenation.
    ''' </summary>
    Public Shared Function GetTempFolder() As String
        Dim ContentFolder As String = Path.Combine(Path.GetTempPath, "Content.FB\")
        Try
            If Not My.Computer.FileSystem.DirectoryExists(ContentFolder) Then
                My.Computer.FileSystem.CreateDirectory(ContentFolder)
            End If
        Catch ex As Exception
            ' The underlying I/O error is dropped; callers see only this message.
            Throw New Exception("Error Creating Temp Folder")
        End Try
        Return ContentFolder
    End Function
    ''' <summary>
    ''' Builds the path ConvertedTemp.&lt;Extension&gt; in the temp folder, for example
    ''' ConvertedTemp.TIFF, and tries to delete any existing file so the conversion writes a fresh
    ''' one.
    ''' </summary>
    Public Shared Function GetConvertedTempFileName(ByVal Extension As String) As String
        Dim Tempfile As String = GetTempFolder() & "ConvertedTemp." & Extension
        If System.IO.File.Exists(Tempfile) Then
            Try
                ' A failed delete, such as a file still held open, is ignored; the later save then
                ' meets the old file.
                System.IO.File.Delete(Tempfile)
            Catch ex As Exception

            End Try
        End If
        Return Tempfile
    End Function
    ''' <summary>
    ''' Reports whether any working index zone already uses the field number. Nothing for an Integer
    ''' is 0, and Nothing converted to Boolean is False, so field number 0 returns False.
    ''' </summary>
    Private Function CheckIndexFieldZoneMapped(ByVal FieldNumber As Integer) As Boolean
        If FieldNumber = Nothing Then Return (Nothing)
        For Each iz As IndexZone In m_IndexZones
            If iz.FieldNumber = FieldNumber Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Collects the OCR words lying wholly inside the zone on the page now shown. CurrentPage
    ''' counts from 1 and Word.Page from 0, so page 2 on screen matches words with Page = 1. Each
    ''' word is added with a leading space, so two words give " Invoice 123" and an empty zone gives
    ''' an empty string.
    ''' </summary>
    Private Function ReadZoneValue(ByVal Zone As JalneVan.Annotation) As String
        Dim strText As String = String.Empty
        For Each w As Word In DocView1.Document.Words
            If w.Page = DocView1.CurrentPage - 1 Then
                If (w.Top >= Zone.Position.Top) AndAlso (w.Left >= Zone.Position.Left) AndAlso (w.Left + w.Width <= Zone.Position.Right) AndAlso (w.Top + w.Height <= Zone.Position.Bottom) Then
                    strText = strText & " " & w.buv
                End If
            End If
        Next
        Return strText
    End Function
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Sets the layout for the screen mode, wires the field-setup and action control events,
    ''' prepares the viewer, checks OCR, loads the mode's values and then, in view operation, locks
    ''' editing. The editing lock comes after loading, so the loaders still fill the controls first.
    ''' </summary>
    Private Sub frmCombineTemplateSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = CurrentTemplate.TemplateName
        bForceClose = False
        ctlFieldSetupControl.IsDocumentType = CurrentTemplate.IsDocumentType
        ' Matching-value mode shows the matching-type and And/Or panels and places the panes side
        ' by side.
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            pnlMatchingType.Visible = True
            ctlFieldSetupControl.pnlGroupAndOr.Visible = True
            SplitContainer1.Orientation = Orientation.Vertical
            radKeywordOnly.Checked = True
            pnlMatchingType.Visible = True

        ElseIf CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.IndexFields Then
            pnlMatchingType.Visible = False
            ctlFieldSetupControl.pnlGroupAndOr.Visible = False
            SplitContainer1.Orientation = Orientation.Horizontal
            pnlControlFields.Height = 1000
        End If

        ctlFieldSetupControl.CurrentProject = CurrentProject
        ctlFieldSetupControl.CurrentTemplateScreenMode = CurrentTemplateScreenMode
        AddHandler ctlFieldSetupControl.OnControlFocus, AddressOf ControlsGotFocus
        AddHandler ctlFieldSetupControl.UpdateCollection, AddressOf UpdateValuesCollection
        AddHandler ctlFieldSetupControl.ZoneTypeChanged, AddressOf ZoneTypeChanged
        AddHandler ctlFieldSetupControl.KeyWordMouseHover, AddressOf KeyWordMouseHover
        AddHandler ctlFieldSetupControl.ShowScriptDialog, AddressOf ShowScriptDialog
        AddHandler ctlFieldSetupControl.Configure, AddressOf ConfigureZone
        AddHandler ctlFieldSetupControl.Before_DeleteRow, AddressOf Before_DeleteRow
        AddHandler ctlActionControl.OnSaveClick, Sub() IndexFieldsSaveClick()
        AddHandler ctlActionControl.OnSaveAndCloseClick, Sub() IndexFieldsSaveAndCloseClick()
        AddHandler ctlActionControl.OnTestIndexFieldSetup, Sub() TestIndexFieldSetup()
        If CurrentTemplate.IsDocumentType Then
            ctlActionControl.btnTestIndexFieldSetup.Text = My.Resources.ZonalOCR_Template_DocTypeTest
        End If
        pnlControlFields.Controls.Add(ctlFieldSetupControl)
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.IndexFields Then
            ' Centers the field control within the panel and then shifts it 50 pixels left, making
            ' room for the action control placed 20 pixels to its right.
            ctlFieldSetupControl.Left = CInt(Math.Ceiling((pnlControlFields.ClientRectangle.Width - ctlFieldSetupControl.ClientRectangle.Width) / 2) - 50)
        End If
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.IndexFields Then
            Me.ctlActionControl.Left = Me.ctlFieldSetupControl.Left + Me.ctlFieldSetupControl.Width + 20
            Me.pnlControlFields.Controls.Add(Me.ctlActionControl)
        End If
        ' Variables, scanner and viewer settings are made before the loaders below, which draw
        ' into DocView1.
        SetVariables()
        InitScanner()
        DocView1.AppliedGroup = CurrentProject.GetAppliedGroup(m_FBBBusiness.LoggedInUser)
        DocView1.lstThumbs.MultiSelect = False
        DocView1.Project = CurrentProject
        If Not IsOCRInstalled() Then
            Try
                ' Reads the EnableLUA policy value, defaulting to "0" when the value is absent.
                ' Any result other than "0" gets only the UAC notice; the offer to install OCR
                ' appears only when the value is "0".
                Dim value As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", "0"))
                If value <> "0" Then
                    MessageBox.Show(UACEnabledMessage, "UAC Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If MessageBox.Show(ocrInstallMessage, "OCR Error", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        RunOCRClickOnceInstall()
                    End If
                End If
            Catch ex As Exception

            End Try
        Else
            ' With OCR installed, the tempOCR folder under Program Files is removed; a failed
            ' delete is ignored.
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\JalneVan\tempOCR") Then
                Try
                    Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\JalneVan\tempOCR", True)
                Catch ex As Exception

                End Try
            End If
        End If
        ' The Save buttons and separator are shown only in matching-value mode; index-field mode
        ' saves through the action control instead.
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
            btnSave.Visible = True
            btnSaveAndClose.Visible = True
            SeparatorMatchingValue.Visible = True
            LoadMatchingValues()
        ElseIf CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.IndexFields Then
            btnSave.Visible = False
            btnSaveAndClose.Visible = False
            SeparatorMatchingValue.Visible = False
            LoadIndexFields()
        End If
        If CurrentOperation = FBEnumerations.Operation.View Then
            ctlFieldSetupControl.Enabled = False
            SetViewMode(FBEnumerations.ViewModeEnum.Zoom)
            btnImport.Enabled = False
            btnScan.Enabled = False
            If CurrentTemplateScreenMode = FBEnumerations.TemplateScreenMode.MatchingValues Then
                radKeywordOnly.Enabled = False
                radZonalKeyWord.Enabled = False
            End If

        End If
    End Sub

#End Region

#Region " DISPLAY THE MATCHING VALUES"
    ''' <summary>
    ''' Sets the And/Or and keyword-type radios from the template map, copies its dynamic matching
    ''' values into the working list and fills the grid. When the template has a document, it shows
    ''' it, runs OCR if needed and adds a zone annotation for each Zonal Keyword entry.
    ''' </summary>
    Private Sub LoadMatchingValues()
        If CurrentTemplate.TemplateMap.MatchZoneLogic Then
            ctlFieldSetupControl.radAndOperation.Checked = True
        Else
            ctlFieldSetupControl.radOrOperation.Checked = True
        End If
        If CurrentTemplate.TemplateMap.MatchZoneKeyWordOnly Then
            radKeywordOnly.Checked = True
        Else
            radZonalKeyWord.Checked = True
        End If
        ' The map is filled from its XML here, after the radios were set from TemplateMap and
        ' before MatchingValuesDynamic is read.
        If Not String.IsNullOrEmpty(CurrentTemplate.TemplateMapXML) Then CurrentTemplate.PopulateTemplate()
        For Each MV As MatchingValueDynamic In CurrentTemplate.TemplateMap.MatchingValuesDynamic
            ' Clones go into the working list so grid edits act on separate objects from the
            ' template's own list.
            m_MatchingValuesDynamic.Add(CType(MV.Clone, MatchingValueDynamic))
        Next
        FillMatchingValues()
        If Not CurrentTemplate.TemplateMap.Document.BinaryData Is Nothing Then
            ShowStatusPanel(True, True, False)
            prgStatus.Minimum = 0
            prgStatus.Value = 0
            If String.IsNullOrEmpty(CurrentTemplate.TemplateMap.Document.FullText) OrElse (CurrentTemplate.TemplateMap.Document.Words.Count = 0) Then
                ' The bar gets one step for loading plus one for OCR when the document has no text
                ' or no words; with 4 values and no text the maximum is 6.
                prgStatus.Maximum = m_MatchingValuesDynamic.Count + 2
            Else
                prgStatus.Maximum = m_MatchingValuesDynamic.Count + 1
            End If
            prgStatus.Value += 1
            ShowStatus("Loading Document")
            ' Old annotations are cleared so zones are not added twice when the document is shown
            ' again.
            CurrentTemplate.TemplateMap.Document.Annotations.Clear()

            If CurrentTemplate.Parent IsNot Nothing Then
                ' The business object found among the template's parents replaces m_FBBBusiness
                ' and is wired to the document before display.
                m_FBBBusiness = DirectCast(CurrentTemplate.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
                m_FBBBusiness.WireObject(CurrentTemplate.TemplateMap.Document)
            End If

            ShowDocument(CurrentTemplate.TemplateMap.Document)
            If String.IsNullOrEmpty(CurrentTemplate.TemplateMap.Document.FullText) OrElse (CurrentTemplate.TemplateMap.Document.Words.Count = 0) Then
                prgStatus.Value += 1
                ShowStatus("Performing OCR on Document")
                AddHandler FBFunctions.AutoOCRMessage, AddressOf ShowOCRProcessMessage
                ' OCR runs on the viewer's document, and it is shown again so the new words can be
                ' used.
                FBFunctions.OCRDocument(DocView1.Document, "ABBYY", True, True, True)
                ShowDocument(DocView1.Document)

            End If
            For Each MatchVal As MatchingValueDynamic In m_MatchingValuesDynamic
                ' The zone type is compared in upper case, so any casing of "Zonal Keyword"
                ' matches.
                If MatchVal.ZoneType.ToUpper = "Zonal Keyword".ToUpper Then
                    CurrentTemplate.TemplateMap.Document.Annotations.Add(MatchVal.OCRZone)
                End If
            Next
            DocView1.ViewMode = FBEnumerations.ViewModeEnum.Indexing
            ShowStatusPanel(False, False, False)
            ShowStatus("")
        Else
            MessageBox.Show(My.Resources.Admin_Viewer_String227, m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

#Region " DISPLAY THE INDEX ZONES"
    ''' <summary>
    ''' Copies the template's index zones into the working list, fills the grid, shows the document,
    ''' runs OCR if needed and then draws each zone. Fixed, barcode and pattern-match zones are
    ''' added as annotations before OCR; dynamic zones are placed after it, since they are found by
    ''' searching the recognized words.
    ''' </summary>
    Private Sub LoadIndexFields()
        For Each iz As IndexZone In CurrentTemplate.TemplateMap.IndexZones
            m_IndexZones.Add(CType(iz.Clone, IndexZone))
        Next
        ' bClearControls is False only while FillIndexZones runs and is set back to True once the
        ' grid is filled.
        bClearControls = False
        FillIndexZones()
        bClearControls = True
        If Not String.IsNullOrEmpty(CurrentTemplate.TemplateMapXML) Then CurrentTemplate.PopulateTemplate()
        If Not CurrentTemplate.TemplateMap.Document.BinaryData Is Nothing Then
            ShowStatusPanel(True, True, False)
            prgStatus.Minimum = 0
            prgStatus.Value = 0
            If String.IsNullOrEmpty(CurrentTemplate.TemplateMap.Document.FullText) OrElse (CurrentTemplate.TemplateMap.Document.Words.Count = 0) Then
                ' As in matching mode, the maximum is the zone count plus one step for loading and
                ' one more when OCR is needed; 3 zones on a page with no text give 5.
                prgStatus.Maximum = m_IndexZones.Count + 2
            Else
                prgStatus.maximum = m_IndexZones.Count + 1
            End If
            prgStatus.value += 1
            ShowStatus("Loading Document")
            CurrentTemplate.TemplateMap.Document.Annotations.Clear()
            If CurrentTemplate.Parent Is Nothing = False Then
                m_FBBBusiness = DirectCast(CurrentTemplate.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
                m_FBBBusiness.WireObject(CurrentTemplate.TemplateMap.Document)
            End If
            ShowDocument(CurrentTemplate.TemplateMap.Document)
            For Each _IndexZone As IndexZone In m_IndexZones
                If _IndexZone.ZoneType.ToUpper = "FIXED" Or _IndexZone.ZoneType.ToUpper = "BARCODE" Or _IndexZone.ZoneType.ToUpper = "PATTERN MATCH" Then
                    ' The annotation ID is the zone name without "IZ", so "IZ12" becomes 12; a
                    ' name that is not numeric once "IZ" is removed makes CLng throw.
                    _IndexZone.OCRZone.ID = CLng(_IndexZone.Name.Replace("IZ", ""))
                    CurrentTemplate.TemplateMap.Document.Annotations.Add(_IndexZone.OCRZone)
                End If
            Next
            If String.IsNullOrEmpty(CurrentTemplate.TemplateMap.Document.FullText) OrElse (CurrentTemplate.TemplateMap.Document.Words.Count = 0) Then
                prgStatus.value += 1
                ShowStatus("Loading Index Fields -  Performing OCR on Document")
                AddHandler FBFunctions.AutoOCRMessage, AddressOf ShowOCRProcessMessage
                FBFunctions.OCRDocument(DocView1.Document, "ABBYY", True, True, True)
                ShowDocument(DocView1.Document)
            End If
            For Each _IndexZone As IndexZone In m_IndexZones
                ' Every zone is drawn, but dynamic zones are first given annotations from their
                ' keywords on the OCR text.
                If _IndexZone.ZoneType.ToUpper = "DYNAMIC" Then PopulateDynamicZones(_IndexZone)
                DrawIndexZone(_IndexZone)
            Next

            ' Refresh and Focus come before Indexing mode is set, so the viewer repaints with the
            ' new annotations and takes keyboard input.
            DocView1.Refresh()
            DocView1.Focus()
            DocView1.ViewMode = FBEnumerations.ViewModeEnum.Indexing
            ShowStatusPanel(False, False, False)
            ShowStatus("")
        Else
            MessageBox.Show(My.Resources.Admin_Viewer_String227, m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Finds each space-separated keyword of the zone on its page, boxes the matched words with a
    ''' black rectangle and then adds the zone's own OCR region as a highlight. A keyword with
    ''' several hits keeps only the hits whose Tag equals DuplicateWordIndex; a keyword with none
    ''' adds nothing.
    ''' </summary>
    Private Sub PopulateDynamicZones(ByVal IZ As IndexZone)
        If IZ Is Nothing Then Exit Sub
        'Get the matching Keywords of this index zone
        Dim matchedWords As New List(Of Word)
        Dim words As WordCollection = New WordCollection()
        Dim firstWord As Word

        Dim keywords() As String = IZ.KeyWord.Split(" "c)
        Dim eachKeyWord As String
        Dim wordCount As Integer = 0

        For Each eachKeyWord In keywords
            ' IZ.Page counts from 1, so 1 is subtracted for the 0-based page index the search
            ' takes.
            words = objDimensionFinder.FindMultipleWords(DocView1.Document, IZ.Page - 1, eachKeyWord, 1, 1, 0)
            If Not words Is Nothing Then
                If words.Count > 1 Then 'very rare scenario if keyword with more than one occurences covering existing zones
                    For Each wordItem As Word In words
                        If wordItem.Tag = IZ.DuplicateWordIndex Then
                            firstWord = wordItem
                            matchedWords.Add(wordItem)
                        End If
                    Next
                ElseIf words.Count = 1 Then
                    firstWord = words(0)
                    matchedWords.Add(words(0))
                End If
            End If
            wordCount += 1
        Next
        Dim lines As List(Of String) = GetLines(matchedWords)
        ' When no matched words form a line, the method exits before drawing, so the zone gets no
        ' annotations.
        If lines.Count = 0 Then Exit Sub

        ShowStatus("Drawing KeyWord Zone")

        ' The boundary rectangle is built from all matched words together, covering every keyword
        ' of the zone.
        Dim boundaryRect As Rectangle = GenRectMultipleKeyWords(matchedWords)

        'Draw boundary zone
        Dim boundaryWC As New WordCollection
        Dim boundaryAnnotation As New Annotation
        boundaryAnnotation.Type = FBEnumerations.AnnoType.Rectangle
        ' Tag holds the field number and ID the numeric part of the zone name, linking the
        ' rectangle to its index field.
        boundaryAnnotation.Tag = IZ.FieldNumber
        boundaryAnnotation.FillColor = FBEnumerations.AnnoColor.Black
        boundaryAnnotation.Opacity = 1000
        Dim annoRect As New Rectangle(boundaryRect.Left, boundaryRect.Top, boundaryRect.Width, boundaryRect.Height)

        boundaryAnnotation.Position = annoRect
        boundaryAnnotation.ID = CLng(IZ.Name.Replace("IZ", ""))
        boundaryAnnotation.Page = IZ.Page
        Dim bAdd As Boolean = True
        ' The rectangle is added only if no existing annotation has the same position, so loading
        ' the zone again does not stack a duplicate box.
        If DocView1.Document.Annotations.Count > 0 Then
            For Each anno As Annotation In DocView1.Document.Annotations
                If anno.Position = boundaryAnnotation.Position Then
                    bAdd = False
                    Exit For
                End If
            Next
        End If
        If bAdd Then DocView1.Document.Annotations.Add(boundaryAnnotation)

        'Add keyword boundary zone to Ocrzone for focus
        Dim anno2 As New Annotation
        anno2.Type = FBEnumerations.AnnoType.Highlight
        anno2.Tag = IZ.FieldNumber
        anno2.ID = CLng(IZ.Name.Replace("IZ", ""))
        ' From here anno2 is the zone's OCRZone, so the opacity of 50 is set on that region and
        ' the region is what the viewer gets.
        anno2 = IZ.OCRZone
        anno2.Opacity = 50
        DocView1.Document.Annotations.Add(anno2)

        DocView1.Repaint()
    End Sub
#End Region

#Region "SPLITTER EVENTS"
    ''' <summary>
    ''' Double-clicking the splitter toggles the top pane. Collapsing saves the distance, turns off
    ''' scrolling and sets it to 0; the next double-click restores the saved distance and turns
    ''' scrolling back on.
    ''' </summary>
    Private Sub SplitContainer1_DoubleClick(sender As Object, e As EventArgs) Handles SplitContainer1.DoubleClick

        If Not m_SplitterMinimize Then
            m_SplitterMinimize = True
            m_SplitterDistance = SplitContainer1.SplitterDistance
            pnlControlFields.AutoScroll = False
            SplitContainer1.SplitterDistance = 0
        Else
            m_SplitterMinimize = False
            pnlControlFields.AutoScroll = True
            SplitContainer1.SplitterDistance = m_SplitterDistance
        End If

    End Sub
#End Region
End Class
End Namespace
