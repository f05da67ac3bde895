' Wraps the FREngine OCR engine and a set of Aspose-based readers to turn stored documents into
' full text and positioned words. The constructor loads the engine once, reading licence strings
' from resources and building one shared PrepareImageMode and PageProcessingParams that every
' later AddImageFile and AnalyzeAndRecognize call reuses. OCRDocument sends Word, Excel, text and
' mail files to plain extractors and everything else to ProcessDocument, which preprocesses pages,
' recognises them and walks the layout down to characters to fill the shared m_Words collection,
' stamping each word with CurrentPage. The batch ProcessDocument overload does the same for a
' whole DocumentCollection in one FRDocument and reports each document's outcome through the
' events. The single-document path and both PDF conversions call CleanUpEngine when they finish,
' so the next call reloads the engine through LoadFREngine.
Imports System.IO
Imports FREngine

''' <summary>
''' Each instance owns at most one engine object in oFREngine. Words, CurrentPage and the error list
''' are instance state shared by every processing call, so one instance should run one job at a
''' time.
''' </summary>
Public Class FBOCRA

#Region "Events"
    ''' <summary>
    ''' Percent is computed by the caller, usually as floor(100 * done / total); for example, adding
    ''' document 1 of 3 reports 33.
    ''' </summary>
    Public Event ShowProgress(ByVal StatusText As String, ByVal Percent As Integer)
    ''' <summary>
    ''' Raised with 0 just before a non-image format is extracted, because those formats are not
    ''' split into pages.
    ''' </summary>
    Public Event NextPage(pageNumber As Integer)
    ''' <summary>
    ''' Raised once per page in the batch run, after that document's Words and FullText have been
    ''' updated; the integer is the page's index within its own document, not within the combined
    ''' FRDocument.
    ''' </summary>
    Public Event FB_SaveWords(ByRef D As Document, ByVal p As Integer)
    ''' <summary>
    ''' Carries the folder of the last page's source image, raised after the batch run has rewritten
    ''' the page images over their temp files.
    ''' </summary>
    Public Event FB_SetReloadPath(ByRef srcPath As String)
    ''' <summary>
    ''' Raised in the batch run when all pages of a document have been handled, and again from the
    ''' Finally block only for successful documents that have not yet had it.
    ''' </summary>
    Public Event FB_DocumentDone(ByRef D As Document)
    ''' <summary>
    ''' Raised from the batch Finally block for every document whose ID ended up in the failed list;
    ''' this takes precedence over success.
    ''' </summary>
    Public Event FB_DocumentFailed(ByRef D As Document)
    ''' <summary>
    ''' Raised from the batch Finally block for documents that neither failed nor were marked
    ''' successful, such as those filtered out, skipped for missing data, or GIF files.
    ''' </summary>
    Public Event FB_ResetDocument(ByRef D As Document)
#End Region

#Region "Routines - Licensed to Abbyy"

    ''' <summary>
    ''' Native entry point that creates the engine. The code treats a return value of 0 as success,
    ''' and the engine comes back through the ByRef argument. Auto marshals the strings using the
    ''' platform's default character set.
    ''' </summary>
    Private Declare Auto Function _
    GetEngineObject Lib "FREngine.dll" (ByVal devSN As String, _
    ByVal opLicPathName As String, ByVal opLicPassword As String, _
    ByRef engineObj As Engine) As Integer

    ''' <summary>
    ''' A nonzero result is treated as an HRESULT failure by CleanUpEngine.
    ''' </summary>
    Private Declare Function DeinitializeEngine Lib "FREngine.dll" _
    Alias "DeinitializeEngine" () As Integer
#End Region

#Region "Members"
    ''' <summary>
    ''' Accumulates every Word built by CalculateCharStatisticsForParagraph. This same instance is
    ''' assigned to Document.Words, so documents share it rather than receiving copies. OCRDocument
    ''' replaces it with a new collection on each call.
    ''' </summary>
    Private m_Words As WordCollection = Nothing
    Private m_IncludeWords As Boolean = True
    ''' <summary>
    ''' Temp copy of the document written by OCRDocument(Document); it is reset to empty once the
    ''' file has been deleted.
    ''' </summary>
    Private m_FBTempDoc As String = String.Empty
    Private m_RunTimeLicence As String = String.Empty
    Private m_Password As String = String.Empty
    Private m_DevpLicence As String = String.Empty
    ''' <summary>
    ''' Folder made the current drive and directory before GetEngineObject runs, so the native DLL
    ''' is looked up there.
    ''' </summary>
    Private m_DLLFolderPath As String = String.Empty
    ''' <summary>
    ''' Page index written into each new Word. The batch loop and DoCalculation set it before
    ''' extracting words from a page.
    ''' </summary>
    Private CurrentPage As Integer

    ''' <summary>
    ''' Nothing means no engine is loaded. Public processing methods test it and call LoadFREngine
    ''' on demand.
    ''' </summary>
    Private oFREngine As Engine
    ''' <summary>
    ''' Created once per engine load and used for every AddImageFile call. The compression settings
    ''' changed by the PDF conversions stay in effect until the engine is loaded again.
    ''' </summary>
    Private PrepareImageMode As PrepareImageMode
    Private m_Deskew As Boolean
    Private m_Despeckle As Boolean = False
    Private m_AutoRotate As Boolean
    Private m_ErrorList As List(Of String)
    ''' <summary>
    ''' True only when GetEngineObject returned 0 and produced an object. Any exception during setup
    ''' and CleanUpEngine set it back to False.
    ''' </summary>
    Private m_IsEngineLoaded As Boolean = False
    Private m_CalculateWords As Boolean = True
    ''' <summary>
    ''' Selects which word and text extraction branch the batch run takes, whether ProcessDocument
    ''' calculates words, and whether ConvertPDFToTiff checks pages for colour.
    ''' </summary>
    Private m_ParentRouteType As FBEnumerations.RouteType = FBEnumerations.RouteType.Unknown
    ''' <summary>
    ''' Read only by the AutoOCR and AutoIndex branch of the batch run, where it decides whether
    ''' page text is appended to FullText.
    ''' </summary>
    Private m_FullTextSearching As Boolean = True

    ''' <summary>
    ''' DPI to which ConvertPDFToTiff resamples every page before writing it.
    ''' </summary>
    Private _standardResolution As Integer = 300
    ''' <summary>
    ''' Recognition settings built in LoadFREngine and passed to AnalyzeAndRecognize and to
    ''' orientation detection.
    ''' </summary>
    Private PageProcessingParams As FREngine.PageProcessingParams
#End Region

#Region "Properties"
    ''' <summary>
    ''' Reports the outcome of the last load attempt. Because the constructor swallows load errors,
    ''' callers can check this after construction.
    ''' </summary>
    Public ReadOnly Property IsEngineLoaded() As Boolean
        Get
            Return m_IsEngineLoaded
        End Get
    End Property

    Public Property ApplyDeskew() As Boolean
        Get
            Return m_Deskew
        End Get
        Set(ByVal Value As Boolean)
            m_Deskew = Value
        End Set
    End Property

    Public Property ApplyDespeckle() As Boolean
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            m_Despeckle = Value
        End Set
    End Property

    Public Property ApplyRotation() As Boolean
        Get
            Return m_AutoRotate
        End Get
        Set(ByVal Value As Boolean)
            m_AutoRotate = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this replaces the shared collection that later word extraction appends to.
    ''' </summary>
    Public Property Words() As WordCollection
        Get
            Return m_Words
        End Get
        Set(value As WordCollection)
            m_Words = value
        End Set
    End Property

    ''' <summary>
    ''' Consulted by the single-document ProcessDocument and by the SiteOCR branch of the batch run.
    ''' </summary>
    Public Property CalculateWords() As Boolean
        Get
            Return m_CalculateWords
        End Get
        Set(value As Boolean)
            m_CalculateWords = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike IsEngineLoaded, this only checks whether an engine object is held, not whether
    ''' loading succeeded.
    ''' </summary>
    Public ReadOnly Property FBEngineExists() As Boolean
        Get
            Return Not (oFREngine Is Nothing)
        End Get
    End Property

    Public Property ParentRouteType As FBEnumerations.RouteType
        Get
            Return Me.m_ParentRouteType
        End Get
        Set(value As FBEnumerations.RouteType)
            Me.m_ParentRouteType = value
        End Set
    End Property

    Public Property FullTextSearching As Boolean
        Get
            Return Me.m_FullTextSearching
        End Get
        Set(value As Boolean)
            Me.m_FullTextSearching = value
        End Set
    End Property
#End Region

#Region "Routines"

    ''' <summary>
    ''' Does nothing when an engine is already held. Otherwise it reads the licence values, changes
    ''' the process-wide current drive and directory to the OCR folder, obtains the engine, loads
    ''' four modules and two predefined profiles, and builds the shared preparation and processing
    ''' parameters. Any exception is caught and only clears m_IsEngineLoaded, so a partly configured
    ''' engine can remain in oFREngine.
    ''' </summary>
    Private Sub LoadFREngine()

        If Not oFREngine Is Nothing Then Exit Sub
        Try
            ' An existing collection is kept, so words set by a caller survive an engine reload.
            If m_Words Is Nothing Then
                m_Words = New WordCollection
            End If

            m_DevpLicence = My.Resources.ABBYY_DevpLicence
            m_RunTimeLicence = My.Resources.ABBYY_RunTimeLicence
            m_Password = My.Resources.ABBYY_PassWord
            m_DLLFolderPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\JalneVan\OCR"
            ' Left(..., 2) takes the drive letter and colon, for example "C:" from "C:\Program
            ' Files\...". ChDir alone would not switch drives.
            ChDrive(Left(m_DLLFolderPath, 2))
            ChDir(m_DLLFolderPath)
            ' The engine object is returned through the ByRef argument. The result code decides
            ' IsEngineLoaded.
            Dim ResultCode As Integer = GetEngineObject(m_DevpLicence, m_RunTimeLicence, m_Password, oFREngine)

            ' A nonzero code clears the flag and still continues on to loading modules; if
            ' oFREngine is Nothing, the next call throws and lands in the Catch.
            If Not ResultCode = 0 Then
                m_IsEngineLoaded = False
            Else
                If oFREngine Is Nothing Then
                    m_IsEngineLoaded = False
                    Exit Sub
                End If
                m_IsEngineLoaded = True
            End If
            'NOW LOAD MODULES
            oFREngine.LoadModule(FREngine.FREngineModuleEnum.FREM_FREngineProcessor)
            oFREngine.LoadModule(FREngine.FREngineModuleEnum.FREM_ImageSupport)
            oFREngine.LoadModule(FREngine.FREngineModuleEnum.FREM_Recognizer)
            oFREngine.LoadModule(FREngine.FREngineModuleEnum.FREM_Export)

            ' Both predefined profiles are loaded, in this order, before the explicit parameter
            ' settings below are applied.
            oFREngine.LoadPredefinedProfile("TextExtraction_Accuracy")
            oFREngine.LoadPredefinedProfile("FieldLevelRecognition")

            PrepareImageMode = oFREngine.CreatePrepareImageMode
            ' Rotation is turned off while images are prepared. Orientation is instead corrected
            ' page by page in RotateDocument when ApplyRotation is set.
            PrepareImageMode.Rotation = RotationTypeEnum.RT_NoRotation

            PageProcessingParams = oFREngine.CreatePageProcessingParams

            PageProcessingParams.ObjectsExtractionParams.DetectMatrixPrinter = False

            PageProcessingParams.ObjectsExtractionParams.DetectPorousText = True

            PageProcessingParams.RecognizerParams.BalancedMode = True

            ' TextTypes is a flag set, so Or combines normal and matrix text types into one value.
            PageProcessingParams.RecognizerParams.TextTypes = FREngine.TextTypeEnum.TT_Normal Or FREngine.TextTypeEnum.TT_Matrix

            PageProcessingParams.ObjectsExtractionParams.FlexiFormsDA = True
            PageProcessingParams.ObjectsExtractionParams.FullTextIndexDA = True
            ' These multiprocessing settings belong to the engine object, so they apply to every
            ' FRDocument it creates until the engine is cleaned up.
            oFREngine.MultiProcessingParams.MultiProcessingMode = FREngine.MultiProcessingModeEnum.MPM_Parallel
            oFREngine.MultiProcessingParams.UseOnlyPhysicalCPUCores = False
            oFREngine.MultiProcessingParams.SharedCPUCoresMode = True

        Catch ex As Exception
            m_IsEngineLoaded = False
        End Try

    End Sub

    ''' <summary>
    ''' Loads the engine immediately. Failures do not throw here, so check IsEngineLoaded or
    ''' FBEngineExists before relying on the instance.
    ''' </summary>
    Public Sub New()
        Me.LoadFREngine()
    End Sub

    ''' <summary>
    ''' Does nothing when no engine is loaded. WriteFunctionCall is passed straight to the engine's
    ''' StartLogging.
    ''' </summary>
    Public Sub StartLogging(ByVal LogFilePath As String, Optional ByVal WriteFunctionCall As Boolean = True)
        If Not oFREngine Is Nothing Then
            oFREngine.StartLogging(LogFilePath, WriteFunctionCall)
        End If
    End Sub

    Public Sub StopLogging()
        If Not oFREngine Is Nothing Then oFREngine.StopLogging()
    End Sub

    ''' <summary>
    ''' Drops the engine reference, calls the native deinitialiser and forces a collection so the
    ''' released COM wrappers are finalised. Every exception, including the ones thrown inside, is
    ''' swallowed by the outer Catch, so callers never see an error from this method.
    ''' </summary>
    Public Sub CleanUpEngine()
        Try
            If oFREngine Is Nothing Then
                m_IsEngineLoaded = False
                Exit Sub
            End If
            ' The managed reference is cleared and the flag reset before DeinitializeEngine is
            ' called, so the instance counts as unloaded even if deinitialisation fails.
            oFREngine = Nothing
            m_IsEngineLoaded = False

            Try
                Dim Result As Long = DeinitializeEngine()
                If Result <> 0 Then
                    ' ThrowExceptionForHR throws only for failure HRESULTs; a nonzero success code
                    ' falls through to the explicit Throw. Both are replaced by the inner Catch
                    ' and then discarded by the outer one.
                    System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(CInt(Result))
                    Throw New Exception("Error unloading ABBYY FineReader Engine")
                End If
            Catch ex As Exception
                Throw New Exception("Error unloading ABBYY FineReader Engine")
            End Try

            ' Forcing collection and waiting for finalizers releases COM objects that are still
            ' held by runtime wrappers after the reference is dropped.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tries to delete the file up to five times, with a wait of about one second after each
    ''' failure. Null, empty or missing paths are ignored, and if all five attempts fail the file is
    ''' left in place without an error.
    ''' </summary>
    Private Sub AttemptTempDelete(ByVal FName As String)

        If String.IsNullOrEmpty(FName) = False Then
            Dim i As Integer
            If System.IO.File.Exists(FName) = True Then
                For i = 1 To 5
                    Try
                        'remove temp file if possible
                        System.IO.File.Delete(FName)
                    Catch ex As Exception
                        wait()
                        Continue For
                    End Try
                    ' Reached only when Delete did not throw, which ends the retries.
                    Exit For
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' For each page, detects the text orientation using the shared processing parameters and
    ''' rotates the image the opposite way. For example, a page detected as RT_Clockwise is
    ''' transformed RT_Counterclockwise. Pages with no detected text, no rotation or unknown
    ''' rotation are left as they are. Each page is flushed from memory after it is handled.
    ''' </summary>
    Private Sub RotateDocument(ByVal Document As FREngine.FRDocument, ByRef tmpFilePath As String)

        Try
            Dim NewImageDoc As FREngine.ImageDocument

            ' set up transformation to be applied
            Dim ImageModification As ImageModification

            Dim p As Integer = 0
            Dim c As Integer = Document.Pages.Count - 1

            For p = 0 To c
                Dim CurrPage As FRPage = Document.Pages.Item(p)
                NewImageDoc = CurrPage.ImageDocument
                ' DetectOrientation returns Nothing when no text is found, which the If chain
                ' treats as nothing to do.
                Dim o As TextOrientation = CurrPage.DetectOrientation(Nothing, PageProcessingParams.ObjectsExtractionParams, PageProcessingParams.RecognizerParams)

                If o Is Nothing Then 'no text detected
                ElseIf o.RotationType = FREngine.RotationTypeEnum.RT_Clockwise Then
                    NewImageDoc.Transform(RotationTypeEnum.RT_Counterclockwise, False, False)
                ElseIf o.RotationType = FREngine.RotationTypeEnum.RT_Counterclockwise Then
                    NewImageDoc.Transform(RotationTypeEnum.RT_Clockwise, False, False)
                ElseIf o.RotationType = FREngine.RotationTypeEnum.RT_NoRotation Then
                    'do nothing
                ElseIf o.RotationType = FREngine.RotationTypeEnum.RT_UnknownRotation Then
                    'do nothing
                ElseIf o.RotationType = FREngine.RotationTypeEnum.RT_Upsidedown Then
                    NewImageDoc.Transform(RotationTypeEnum.RT_Upsidedown, False, False)
                End If
                ' Only pages whose orientation was detected receive a freshly created
                ' ImageModification after any transform.
                If Not o Is Nothing Then
                    ImageModification = oFREngine.CreateImageModification
                    NewImageDoc.Modify(ImageModification)
                End If
                GC.Collect()
                GC.WaitForPendingFinalizers()
                ' ...........................................................
                ' We need to flush the image to disk in order to conserve
                ' memory.  It may help to do this when DocumentDoneEvent
                ' is raised from within OpensessionComplete but we cannot
                ' be sure that this will always move us to the next 
                ' document that hasn't yet been OCR'ed; therefore we 
                ' explicitly release this page from memory as soon as it
                ' is no longer needed.
                ' ...........................................................
                CurrPage.FlushExt(False)
            Next p
        Catch ex As Exception
            ' The new exception carries the caught exception's InnerException, not the caught
            ' exception itself.
            Throw New Exception("Error Auto Rotating the document.", ex.InnerException)
        End Try

    End Sub

    ''' <summary>
    ''' For every page not yet skew-corrected, calls CorrectSkew once for each strategy in the
    ''' listed order. Then applies a single ImageModification created before the loop to every page
    ''' and flushes the page from memory.
    ''' </summary>
    Private Sub DeskewDocument(ByVal Document As FREngine.FRDocument, ByRef tmpFilePath As String)
        Try
            Dim NewImageDoc As ImageDocument

            ' set up transformation to be applied
            Dim ImageModification As ImageModification

            ImageModification = oFREngine.CreateImageModification
            Dim p As Integer = 0
            Dim c As Integer = Document.Pages.Count - 1

            For p = 0 To c
                NewImageDoc = Document.Pages.Item(p).ImageDocument
                ' Pages that already report IsSkewCorrected skip the strategy calls but still
                ' receive Modify and FlushExt.
                If NewImageDoc.IsSkewCorrected = False Then
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewDisable)
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewHorizontalLines)
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewHorizontalText)
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewFromLongLines)
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewFromImageOutlines)
                    NewImageDoc.CorrectSkew(FREngine.SkewCorrectionStrategyEnum.SCS_DeskewFromShortLines)
                End If
                NewImageDoc.Modify(ImageModification)
                GC.Collect()
                GC.WaitForPendingFinalizers()
                Document.Pages.Item(p).FlushExt(False)
            Next p

        Catch ex As Exception
            Throw New Exception("Error DE skewing the document.", ex.InnerException)
        End Try

    End Sub

    ''' <summary>
    ''' For each page, calls RemoveGarbage on the whole image, then applies an ImageModification
    ''' whose only garbage-removal region is a rectangle covering the full colour image, from (0, 0)
    ''' to its width and height. Each page is flushed afterwards.
    ''' </summary>
    Private Sub DespeckleDocument(ByVal Document As FREngine.FRDocument, ByRef tmpFilePath As String)
        Try
            Dim p As Integer = 0
            Dim c As Integer = Document.Pages.Count - 1

            For p = 0 To c
                Dim NewImageDoc As ImageDocument = Document.Pages.Item(p).ImageDocument
                NewImageDoc.RemoveGarbage(Nothing, -1)

                ' set up transformation to be applied
                Dim ImageModification As ImageModification = oFREngine.CreateImageModification
                ' Clearing first guarantees the new full-page rectangle is the only
                ' garbage-removal region in this modification.
                ImageModification.ClearRemoveGarbageRegions()
                Dim RemoveGarbageRegion As FREngine.Region = oFREngine.CreateRegion
                RemoveGarbageRegion.AddRect(0, 0, NewImageDoc.ColorImage.Width, NewImageDoc.ColorImage.Height)
                ImageModification.AddRemoveGarbageRegion(RemoveGarbageRegion, 0, -1)

                NewImageDoc.Modify(ImageModification)
                GC.Collect()
                GC.WaitForPendingFinalizers()
                Document.Pages.Item(p).FlushExt(False)
            Next
        Catch ex As Exception
            Throw New Exception("Error DE speckling document.", ex.InnerException)
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for word extraction on one page. Goes through every layout block in order and
    ''' hands each one to CalculateStatisticsForBlock. Words are appended to m_Words and stamped
    ''' with the current CurrentPage value.
    ''' </summary>
    Private Sub CalculateStatisticsForLayout(ByVal Layout As FREngine.Layout, ByRef ImageDoc As ImageDocument)

        Dim LayoutBlocks As LayoutBlocks = Layout.Blocks
        Dim b As Integer

        For b = 0 To LayoutBlocks.Count - 1
            CalculateStatisticsForBlock(LayoutBlocks.Item(b), ImageDoc)
        Next
    End Sub

    ''' <summary>
    ''' Only text and table blocks produce words; every other block type is ignored.
    ''' </summary>
    Private Sub CalculateStatisticsForBlock(ByVal Block As FREngine.Block, ByRef ImageDoc As ImageDocument)
        If Block.Type = FREngine.BlockTypeEnum.BT_Text Then
            CalculateStatisticsForTextBlock(Block.GetAsTextBlock, ImageDoc)
        ElseIf Block.Type = FREngine.BlockTypeEnum.BT_Table Then
            CalculateStatisticsForTableBlock(Block.GetAsTableBlock, ImageDoc)
        End If
    End Sub

    Private Sub CalculateStatisticsForTextBlock(ByVal TextBlockProperties As TextBlock, ByRef ImageDoc As ImageDocument)

        CalculateStatisticsForText(TextBlockProperties.Text, TextBlockProperties, ImageDoc)

    End Sub

    ''' <summary>
    ''' Every table cell holds its own Block, which goes back through CalculateStatisticsForBlock,
    ''' so text inside cells and nested tables is also reached.
    ''' </summary>
    Private Sub CalculateStatisticsForTableBlock(ByVal TableBlockProperties As TableBlock, ByRef ImageDoc As ImageDocument)
        Dim c As Integer

        For c = 0 To TableBlockProperties.Cells.Count - 1
            CalculateStatisticsForBlock(TableBlockProperties.Cells.Item(c).Block, ImageDoc)
        Next

    End Sub

    ''' <summary>
    ''' Visits paragraphs in order, which keeps the words within a block in reading order.
    ''' </summary>
    Private Sub CalculateStatisticsForText(ByVal Text As FREngine.Text, ByVal TextBlockProperties As TextBlock, ByRef ImageDoc As ImageDocument)

        Dim Paragraphs As Paragraphs = Text.Paragraphs
        Dim p As Integer

        For p = 0 To Paragraphs.Count - 1
            CalculateStatisticsForParagraph(Paragraphs.Item(p), TextBlockProperties, ImageDoc)
        Next

    End Sub

    ''' <summary>
    ''' Only character-level extraction is done per paragraph.
    ''' </summary>
    Private Sub CalculateStatisticsForParagraph(ByVal Paragraph As Paragraph, ByVal TextBlockProperties As TextBlock, ByRef ImageDoc As ImageDocument)
        CalculateCharStatisticsForParagraph(Paragraph, ImageDoc)
    End Sub

    ''' <summary>
    ''' Walks the paragraph's characters and builds one Word at each character flagged IsWordStart
    ''' that has recognition variants. Left and Top come from that first character, and Height is
    ''' Bottom - Top. Width reaches to the Right edge of the word's last character. A word that,
    ''' together with the previous one, parses as a date on the same line is merged into the last
    ''' stored word. Any exception ends the rest of the paragraph silently.
    ''' </summary>
    Private Sub CalculateCharStatisticsForParagraph(ByVal Paragraph As Paragraph, ByRef ImageDoc As ImageDocument)

        Dim CharParams As CharParams
        Dim VariantsSymbolCollection As WordRecognitionVariants

        Dim currWord As Word
        Dim prevWord As New Word

        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
        Dim ImageModification As FREngine.ImageModification = oFREngine.CreateImageModification

        Try

            ' One CharParams object is created and reused: GetCharParams overwrites it for each
            ' index, including the look-ahead to the word's last character.
            CharParams = oFREngine.CreateCharParams
            Dim c As Integer
            For c = 0 To Paragraph.Text.Length - 1

                Paragraph.GetCharParams(c, CharParams)
                Left = CharParams.Left
                Top = CharParams.Top
                Right = CharParams.Right
                Bottom = CharParams.Bottom

                ' Characters inside a word are passed over; only word starts create entries.
                If CharParams.IsWordStart Then
                    VariantsSymbolCollection = CharParams.WordRecognitionVariants
                    If Not VariantsSymbolCollection Is Nothing Then
                        currWord = New Word
                        currWord.Left = Left
                        currWord.Page = CurrentPage
                        currWord.Top = Top
                        currWord.Height = Bottom - Top

                        If String.IsNullOrEmpty(prevWord.buv) Then prevWord.buv = String.Empty
                        ' When the whole paragraph parses as a date, the whole trimmed paragraph
                        ' becomes one word, and the loop ends after it (see the check near the end
                        ' of the loop).
                        If Not String.IsNullOrWhiteSpace(Paragraph.Text) AndAlso CheckDate(Paragraph.Text) Then
                            currWord.buv = Paragraph.Text.Trim
                        Else
                            ' Otherwise the first recognition variant supplies the text, trimmed.
                            ' If that text is blank, the word is empty and will not be added.
                            If Not VariantsSymbolCollection Is Nothing AndAlso Not String.IsNullOrWhiteSpace(VariantsSymbolCollection.Item(0).Text) Then

                                currWord.buv = VariantsSymbolCollection.Item(0).Text.Trim

                            Else
                                currWord.buv = String.Empty
                            End If
                        End If

                        Try
                            ' Steps to the word's last character, assuming one character index per
                            ' letter. For example, "Total" starting at c = 10 reads index 14. If
                            ' Left is 100 and that character's Right is 180, Width becomes 80. An
                            ' out-of-range index sets c past the end so the loop stops, and
                            ' CharParams then still holds the start character.
                            Paragraph.GetCharParams(c + currWord.buv.Length - 1, CharParams)
                        Catch
                            c = Paragraph.Text.Length
                        End Try
                        currWord.Width = CharParams.Right - currWord.Left

                        ' Merges across words when previous and current text together parse as a
                        ' date and both share the same Top. The stored word gets a space and the
                        ' current text, and it widens by the current width plus one average
                        ' character width. For example, a 4-character word 40 wide adds 40 + 10 =
                        ' 50.
                        If m_Words.Count > 0 AndAlso IsDate(prevWord.buv & currWord.buv) AndAlso prevWord.Top = currWord.Top Then
                            m_Words.Item(m_Words.Count - 1).buv &= " " & currWord.buv
                            m_Words.Item(m_Words.Count - 1).Width += (currWord.Width + currWord.Width / currWord.buv.Length)
                        ElseIf Not String.IsNullOrWhiteSpace(currWord.buv) Then
                            ' Only words that are not whitespace and were not merged are added,
                            ' each marked as newly created for synchronisation.
                            currWord.SyncFlag = Core.Models.Enums.ObjectSyncFlag.NewlyCreated
                            m_Words.Add(currWord)
                        End If

                        ' Fields are copied into prevWord rather than sharing a reference, so the
                        ' next comparison sees this word even when it was merged or not added.
                        prevWord.Left = currWord.Left
                        prevWord.Top = currWord.Top
                        prevWord.Height = currWord.Height
                        prevWord.Width = currWord.Width
                        prevWord.buv = currWord.buv
                        prevWord.Page = CurrentPage

                        ' A paragraph that is a date produces exactly one word, so the remaining
                        ' characters are skipped.
                        If CheckDate(Paragraph.Text) Then
                            c = Paragraph.Text.Length
                        End If

                    End If
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Date.TryParse uses the current culture, so which strings count as dates, and therefore which
    ''' words merge, depends on the machine's regional settings.
    ''' </summary>
    Private Function CheckDate(ByVal InValue As String) As Boolean
        Dim DateValue As Date = Nothing
        If Date.TryParse(InValue, DateValue) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Applies the Aspose licence from an embedded resource stream on every call, loads the Word
    ''' file and returns its plain-text rendering. Load and conversion exceptions go to the caller.
    ''' </summary>
    Private Function OCRWord(ByVal FileName As String) As String
        Dim ReturnText As String = ""

        Using mStream As IO.MemoryStream = New MemoryStream(My.Resources.Aspose_Total)
            Dim license As Aspose.Words.License = New Aspose.Words.License
            license.SetLicense(mStream)
            Dim wordDOC As Aspose.Words.Document = New Aspose.Words.Document(FileName)
            ReturnText = wordDOC.ToString(Aspose.Words.SaveFormat.Text)

        End Using

        Return ReturnText

    End Function

    ''' <summary>
    ''' Saves every workbook cell as tab-delimited text into a temp file, reads that file back as a
    ''' string and deletes it. GetTempFileName has already created the file empty, so the Exists
    ''' check holds even if nothing was written.
    ''' </summary>
    Private Function OCRExcel(ByVal FileName As String) As String

        Dim ReturnText As String = String.Empty
        Dim TempFile As String = Path.GetTempFileName()

        Using mStream As IO.MemoryStream = New MemoryStream(My.Resources.Aspose_Total)
            Dim license As Aspose.Cells.License = New Aspose.Cells.License
            license.SetLicense(mStream)

            Dim MyWorkBook As New Aspose.Cells.Workbook(FileName)
            Dim myOptions As New Aspose.Cells.TxtSaveOptions(Aspose.Cells.SaveFormat.TabDelimited)
            MyWorkBook.Save(TempFile, myOptions)
        End Using

        If System.IO.File.Exists(TempFile) Then
            ReturnText = System.IO.File.ReadAllText(TempFile)
            System.IO.File.Delete(TempFile)
        End If

        Return ReturnText

    End Function

    ''' <summary>
    ''' Text, HTML and master-sheet files are returned as raw file contents, markup included.
    ''' </summary>
    Private Function OCRText(ByVal FileName As String) As String

        Return GetFileContents(FileName)

    End Function

    ''' <summary>
    ''' Returns the mail body, trimmed. When the body is empty, builds header-style lines instead:
    ''' From, To, CC only when recipients exist, and Subject, each ending with a newline. Returns an
    ''' empty string if Load gives Nothing.
    ''' </summary>
    Private Function OCREmail(ByVal FileName As String) As String

        Dim ReturnText As String = String.Empty

        '// Load MSG file to MailMessage object using static Load method of MailMessage class

        Dim mail As Aspose.Email.MailMessage = Aspose.Email.MailMessage.Load(FileName)
        '// Check if MailMessage object is valid

        If mail Is Nothing = False Then
            ReturnText = mail.Body.Trim()

            If ReturnText.Length = 0 Then
                ' we could try to generate some text for the body....
                Dim m As New System.Text.StringBuilder
                m.AppendFormat("From: {0}", mail.From.ToString)
                m.AppendLine()
                m.AppendFormat("To: {0}", mail.To.ToString)
                m.AppendLine()

                If mail.CC.Count > 0 Then
                    m.AppendFormat("CC: {0}", mail.CC.ToString)
                    m.AppendLine()
                End If
                m.AppendFormat("Subject: {0}", mail.Subject.ToString)
                m.AppendLine()
                ReturnText = m.ToString
            End If

        End If
        Return ReturnText

    End Function

    ''' <summary>
    ''' Opens an existing file (FileMode.Open throws if it is missing) and reads it with
    ''' StreamReader's default UTF-8 decoding and byte-order-mark detection. Closing the reader also
    ''' closes the underlying stream.
    ''' </summary>
    Private Function GetFileContents(ByVal FileName As String) As String
        Dim FS As IO.FileStream = New IO.FileStream(FileName, IO.FileMode.Open)
        Dim FinalText As String
        Dim SR As IO.StreamReader = New IO.StreamReader(FS)
        FinalText = SR.ReadToEnd
        SR.Close()
        Return FinalText
    End Function

    ''' <summary>
    ''' Removes control characters 0 to 31, including tab, CR and LF, and codes 127 to 255. For
    ''' example, "a" &amp; vbTab &amp; "b" &amp; vbCrLf becomes "ab". Chr maps 128 to 255 through
    ''' the system ANSI code page, so the exact characters removed depend on it.
    ''' </summary>
    Private Function StripAscii(ByVal InSt As String) As String
        InSt = Replace(InSt, Chr(0), "")
        Dim count As Long
        For count = 1 To 31
            InSt = Replace(InSt, Chr(count), "")
        Next

        For count = 127 To 255
            InSt = Replace(InSt, Chr(count), "")
        Next

        Return InSt
    End Function

    ''' <summary>
    ''' Writes the document's binary data to a fresh temp file, runs the path-based OCRDocument on
    ''' it, and deletes the temp file on both success and failure. Master sheets are read as "htm"
    ''' whatever their extension.
    ''' </summary>
    Public Function OCRDocument(ByVal Document As Document) As String
        Try
            m_FBTempDoc = Path.GetTempFileName
            Document.SaveToDisk(m_FBTempDoc)
        Catch ex As Exception
            AttemptTempDelete(m_FBTempDoc)
            m_FBTempDoc = String.Empty
            Throw New Exception("Could not OCR document (temp file save failed - " & m_FBTempDoc & ") - " & ex.Message)
        End Try

        ' SaveToDisk may finish without error and still leave no file; that case is reported
        ' separately.
        If Not System.IO.File.Exists(m_FBTempDoc) Then
            m_FBTempDoc = String.Empty
            Throw New Exception("Temp file not available - " & m_FBTempDoc)
        End If

        Try
            ' IIf evaluates both branches, so Document.Extension is read even for master sheets.
            Dim returnvalue As String = OCRDocument(m_FBTempDoc, IIf(Document.IsMasterSheet, "htm", Document.Extension), Document)
            AttemptTempDelete(m_FBTempDoc)
            m_FBTempDoc = String.Empty
            Return returnvalue
        Catch ex As Exception
            AttemptTempDelete(m_FBTempDoc)
            m_FBTempDoc = String.Empty
            Throw New Exception("Could not OCR document - " & m_FBTempDoc & " - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Loads the PDF into a new FRDocument and writes each page as its own colour PNG temp file,
    ''' returning the paths in page order. The caller owns and must delete these files. The Finally
    ''' block closes the document and cleans up the engine, so the next call reloads it.
    ''' </summary>
    Public Function CreateRenditionForPDF(ByVal OriginalPDFDocPath As String) As List(Of String)
        Dim MyDoc As FRDocument
        Dim TempImageFile As String

        Dim byteArray As List(Of Byte()) = New List(Of Byte())

        Dim tiffWriter As MultipageImageWriter

        Dim Results As New List(Of String)

        Dim TempFileDetail As New List(Of String())

        If oFREngine Is Nothing Then
            LoadFREngine()
        End If

        MyDoc = oFREngine.CreateFRDocument

        ' These settings change the shared PrepareImageMode and stay in effect for later
        ' AddImageFile calls until the engine is reloaded.
        PrepareImageMode.ImageCompression = ImageCompressionEnum.IC_Compress
        PrepareImageMode.DiscardColorImage = False

        MyDoc.AddImageFile(OriginalPDFDocPath, PrepareImageMode, Nothing)

        ' the PFP_Auto (default) setting will discard processed images
        ' that are more than 10 pages ahead or behind the current one
        ' while still in memory.
        MyDoc.PageFlushingPolicy = PageFlushingPolicyEnum.PFP_Auto
        ' The engine's temp folder is a fixed subfolder of the viewer temp folder, created on
        ' demand and shared by all three page-processing paths.
        If Not Directory.Exists(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\") Then
            Directory.CreateDirectory(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\")
        End If
        MyDoc.TempDir = UI.Viewers.UIFunctions.GetTempFolder() & "FBOCRA\"
        Dim i As Integer

        Try
            Try
                For i = 0 To MyDoc.Pages.Count - 1
                    TempImageFile = System.IO.Path.GetTempFileName()
                    ' One writer per page, so each page becomes a separate file in PNG format.
                    tiffWriter = oFREngine.CreateMultipageImageWriter(TempImageFile, ImageFileFormatEnum.IFF_PngColorPng)
                    tiffWriter.AddPage(MyDoc.Pages.Item(i).ImageDocument.ColorImage)
                    ' Flushing right after the page is written keeps only the current page in
                    ' memory.
                    MyDoc.Pages.Item(i).FlushExt(False)
                    Results.Add(TempImageFile)
                Next
            Catch ex As Exception
                ' Any failure while writing pages is rethrown as an FBException wrapping the
                ' original, after the Finally block has run.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
            End Try
        Finally
            MyDoc.Close()
            MyDoc = Nothing
            tiffWriter = Nothing
            CleanUpEngine()

            GC.Collect(0, GCCollectionMode.Forced)
            GC.WaitForPendingFinalizers()
        End Try

        Return Results

    End Function

    ''' <summary>
    ''' Writes the PDF bytes to a temp file, loads it, resamples every page to _standardResolution
    ''' and writes one multipage TIFF. The TIFF is colour JPEG if a colour page was found, otherwise
    ''' bilevel CCITT Group 4. Returns the TIFF bytes and deletes both temp files.
    ''' </summary>
    Public Function ConvertPDFToTiff(ByVal DocBytes As Byte()) As Byte()
        Dim byteArray As Byte()

        If oFREngine Is Nothing Then LoadFREngine()

        Dim MyDoc As FRDocument = oFREngine.CreateFRDocument
        PrepareImageMode.ImageCompression = ImageCompressionEnum.IC_Compress

        Dim KeepInColor As Boolean = False

        Dim TempImageFile As String
        Dim TiffWriter As MultipageImageWriter

        Dim TempFileName As String = Path.GetTempFileName
        System.IO.File.WriteAllBytes(TempFileName, DocBytes)
        MyDoc.AddImageFile(TempFileName, PrepareImageMode, Nothing)

        ' Colour is only checked for AutoOCR and AutoIndex routes; every other route always
        ' produces the bilevel TIFF.
        If m_ParentRouteType = FBEnumerations.RouteType.AutoOCR Or m_ParentRouteType = FBEnumerations.RouteType.AutoIndex Then
            Dim Pages = MyDoc.Pages

            ' Only the first ten pages are checked. For a 25-page PDF, indexes 0 to 9 are
            ' examined, and one colour page among them is enough to keep the whole output in
            ' colour.
            For i As Integer = 0 To System.Math.Min(9, Pages.Count - 1)
                If Pages.Item(i).ImageDocument.ImageColorType = ImageColorTypeEnum.ICT_Color Then
                    KeepInColor = True
                    Exit For
                End If
            Next
        End If

        ' the PFP_Auto (default) setting will discard processed images
        ' that are more than 10 pages ahead or behind the current one
        ' while still in memory.
        MyDoc.PageFlushingPolicy = PageFlushingPolicyEnum.PFP_Auto
        If Not Directory.Exists(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\") Then
            Directory.CreateDirectory(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\")
        End If
        MyDoc.TempDir = UI.Viewers.UIFunctions.GetTempFolder() & "FBOCRA\"

        Try

            Try
                TempImageFile = Path.GetTempFileName()
                If KeepInColor Then
                    TiffWriter = oFREngine.CreateMultipageImageWriter(TempImageFile, ImageFileFormatEnum.IFF_TiffColorJpegJfif)
                Else
                    TiffWriter = oFREngine.CreateMultipageImageWriter(TempImageFile, ImageFileFormatEnum.IFF_TiffBwCcittGroup4)
                End If

                For i As Integer = 0 To MyDoc.Pages.Count - 1
                    Dim Page As FRPage = MyDoc.Pages.Item(i)
                    ' Resampling happens before AddPage, so every output page has the same DPI
                    ' whatever the source resolution.
                    Page.ImageDocument.ChangeResolution(_standardResolution)

                    TiffWriter.AddPage(MyDoc.Pages.Item(i).ImageDocument.ColorImage)
                    MyDoc.Pages.Item(i).FlushExt(False)
                Next

            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
            End Try
        Finally
            TiffWriter = Nothing
            MyDoc.Close()
            CleanUpEngine()

            GC.Collect(0, GCCollectionMode.Forced)
            GC.WaitForPendingFinalizers()
        End Try

        ' The output is read only after the Finally block has dropped the writer, closed the
        ' document and run pending finalizers.
        Try
            Try
                byteArray = System.IO.File.ReadAllBytes(TempImageFile)
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
            End Try
        Finally
            AttemptTempDelete(TempImageFile)
            AttemptTempDelete(TempFileName)
        End Try

        Return byteArray

    End Function

    ''' <summary>
    ''' Requires the file to exist. Resets the error list and the shared word collection, then
    ''' chooses an extractor from the extension. Matching ignores case, and a leading dot is
    ''' accepted for most types, but "HTM" and "HTML" match only without a dot. Unmatched extensions
    ''' go through engine recognition. FullText gets the extracted text only; the error messages are
    ''' appended afterwards to the returned string alone.
    ''' </summary>
    Public Function OCRDocument(ByVal FileName As String, ByVal Ext As String, ByVal Document As Document) As String

        Dim strReturn As String = ""

        Me.m_ErrorList = New List(Of String)

        If Not System.IO.File.Exists(FileName) Then
            Throw New Exception("Problem with Document OCR (OCR File does not exist), process must abort.")
        End If

        Me.Words = New WordCollection

        Select Case UCase(Ext)
            Case "DOC", ".DOC", "DOCX", ".DOCX"
                RaiseEvent NextPage(0)

                strReturn = OCRWord(FileName)

            Case "XLS", ".XLS", "XLSX", ".XLSX"
                RaiseEvent NextPage(0)
                strReturn = OCRExcel(FileName)

            Case "TXT", ".TXT", "MSHEET", ".MSHEET", "HTM", "HTML"
                RaiseEvent NextPage(0)
                strReturn = OCRText(FileName)

            Case "MSG", ".MSG", "EML", ".EML"
                RaiseEvent NextPage(0)
                strReturn = OCREmail(FileName)

            Case Else
                ' Image and PDF files fall through to recognition, where Words are also calculated
                ' and the document may be reloaded with rotated pages.
                strReturn = ProcessDocument(Document, FileName)
        End Select
        Document.FullText = strReturn

        For Each oError As String In m_ErrorList
            strReturn &= oError
        Next

        Return strReturn

    End Function

    ''' <summary>
    ''' Loads the engine if needed, adds the file's pages and applies the enabled preprocessing in
    ''' the order deskew, despeckle, rotate. Then recognises the pages, takes the plain text, and
    ''' optionally extracts words. For image documents it writes the processed pages to a new file
    ''' and reloads the document from it. The Finally block always closes the FRDocument and cleans
    ''' up the engine.
    ''' </summary>
    Public Function ProcessDocument(ByVal Document As Document, Optional ByVal tmpFilePath As String = "") As String

        If oFREngine Is Nothing Then
            LoadFREngine()
        End If

        Dim ReturnString As String = String.Empty

        Dim newDocPath As String = String.Empty

        ' An empty tmpFilePath means the document's own path is read.
        tmpFilePath = IIf(tmpFilePath.Length > 0, tmpFilePath, Document.Path)

        ' LoadFREngine never throws, so a failed load is detected here by the missing engine
        ' object.
        If oFREngine Is Nothing Then
            Throw New Exception("FREngine could not be initialized when processing the document")
        End If

        Dim MyDoc As FRDocument = oFREngine.CreateFRDocument

        Try
            Try
                MyDoc.AddImageFile(tmpFilePath, PrepareImageMode, Nothing)

                If ApplyDeskew Then
                    DeskewDocument(MyDoc, tmpFilePath)
                End If
                If ApplyDespeckle Then
                    DespeckleDocument(MyDoc, tmpFilePath)
                End If
                If ApplyRotation Then
                    RotateDocument(MyDoc, tmpFilePath)
                End If

                Debug.Print("ABBYY starts OCR for Document ID: " & Document.DocumentID.ToString & " at: " & DateTime.Now.ToString)
                MyDoc.AnalyzeAndRecognize(PageProcessingParams, Nothing)
                Debug.Print("ABBYY ends OCR for Document ID: " & Document.DocumentID.ToString & " at: " & DateTime.Now.ToString)

                ReturnString = MyDoc.PlainText.Text

                ' Words are skipped when the route is Unknown and CalculateWords is False, and for
                ' SiteOCR when CalculateWords is False or the extension is PDF. For example,
                ' SiteOCR with a PDF skips even when CalculateWords is True. Every other
                ' combination runs DoCalculation.
                If Me.ParentRouteType = FBEnumerations.RouteType.Unknown And Me.CalculateWords = False Then
                    ' do nothing
                ElseIf Me.ParentRouteType = FBEnumerations.RouteType.SiteOCR And (Me.CalculateWords = False Or Document.Extension.ToUpper.Equals("PDF")) Then
                    'do not calculate words
                Else
                    DoCalculation(MyDoc, Document)
                End If

                'here save down to disk as last page may be upside down,
                'also if AUTO incoming of document the MasterSheet IsImage flag set during the PreScan or OCR
                If Document.IsImage Then
                    'save document as new doc, make the tempfile
                    newDocPath = UI.Viewers.UIFunctions.GetTempFileName(Guid.NewGuid.ToString, Document.Extension)

                    ' get multipage writer
                    Dim tiffWriter As MultipageImageWriter

                    ' The output format follows the first page's source format, except that Group
                    ' 3 fax input is written as plain Group 3 TIFF.
                    If MyDoc.Pages.Item(0).ImageDocument.SourceImageFileFormat = ImageFileFormatEnum.IFF_TiffBwCcittGroup3Fax Then
                        tiffWriter = oFREngine.CreateMultipageImageWriter(newDocPath, ImageFileFormatEnum.IFF_TiffBwCcittGroup3)
                    Else
                        tiffWriter = oFREngine.CreateMultipageImageWriter(newDocPath, MyDoc.Pages.Item(0).ImageDocument.SourceImageFileFormat)
                    End If

                    Dim i As Integer
                    For i = 0 To MyDoc.Pages.Count - 1
                        tiffWriter.AddPage(MyDoc.Pages.Item(i).ImageDocument.ColorImage)
                    Next
                    tiffWriter = Nothing
                    ' Forcing collection after dropping the writer lets the multipage file be
                    ' finalised before LoadFromDisk reads it in the Finally block.
                    GC.Collect(0, GCCollectionMode.Forced)
                    GC.WaitForPendingFinalizers()
                End If

            Catch ex As Exception
                Throw New Exception(String.Format("Could not open image: {0}", ex.Message))
            End Try
        Finally
            MyDoc.Close()
            CleanUpEngine()

            ' Reloading is retried while the new file is still locked: up to 100 attempts, 500 ms
            ' apart, about 50 seconds at most. A final failure is not reported, and the temp file
            ' is still deleted.
            Dim retryCount As Integer = 100
            If newDocPath.Length > 0 Then
                While retryCount > 0
                    Try
                        'attempt resave here....
                        Document.LoadFromDisk(newDocPath, True)

                        'if the resave worked then just resume the process...
                        retryCount = 0
                    Catch ex As Exception
                        'File may be in use still...
                        retryCount -= 1
                        Threading.Thread.Sleep(500)
                    End Try

                End While

                AttemptTempDelete(newDocPath)
            End If

        End Try

        Return ReturnString

    End Function

    ''' <summary>
    ''' Processes a whole collection in one FRDocument. Each document is saved as
    ''' "&lt;DocumentID&gt;.&lt;Extension&gt;" in the temp folder; image and PDF files are added as
    ''' pages, while other formats are extracted straight away and marked successful. After one
    ''' recognition pass, the first loop maps pages to documents by file name, the second extracts
    ''' text and words per document, and the third writes the processed pages back over their temp
    ''' files. The Finally block raises one outcome event per document.
    ''' </summary>
    Public Sub ProcessDocument(ByVal Docs As DocumentCollection)
        Console.WriteLine("Processing Document")
        If oFREngine Is Nothing Then LoadFREngine()
        Dim ReturnString As String = String.Empty

        Dim MyDoc As FRDocument = oFREngine.CreateFRDocument
        Dim FailedIDs As New List(Of Integer)
        Dim sucessIDs As New List(Of Integer)
        Dim DoneIDs As New List(Of Integer)
        ' Naming each saved file after the DocumentID is what lets later loops recover the
        ' document from a page's SourceImagePath.
        Dim dirTemp As String = UI.Viewers.UIFunctions.GetTempFolder()
        Dim cnt As Integer = 0

        Dim documentPageCount As New Dictionary(Of Long, Integer)

        Try

            Console.WriteLine("Adding Documents to be Processed")
            ' Only an extension that is exactly HTM or HTML, in any case, is left out. Documents
            ' left out here are never marked successful and get FB_ResetDocument in the Finally
            ' block.
            For Each d As Document In Docs.Cast(Of Document)().Where(Function(x) Not New String() {"HTM", "HTML"}.Contains(x.Extension.ToUpper()))

                Try

                    Dim DocPath As String = dirTemp & d.DocumentID.ToString & "." & d.Extension

                    If d.BinaryData Is Nothing Then
                        Console.WriteLine("No Binary Data : " & d.DocumentID)
                        Continue For
                    End If

                    d.SaveToDisk(DocPath)

                    ' Progress counts documents added or extracted so far. With three documents,
                    ' the first reports "1 of 3" and floor(100 * 1 / 3) = 33.
                    RaiseEvent ShowProgress(String.Format("Adding Pages {0} of {1} to Perform OCR", cnt + 1, Docs.Count), Convert.ToInt32(Math.Floor(100 * (cnt + 1) / Docs.Count)))

                    ' GIF files get a fixed FullText message and are not recognised. Because they
                    ' are never marked successful, they receive FB_ResetDocument at the end.
                    If d.Extension.ToUpper = "GIF" Then
                        'Skip the document...
                        d.FullText = "OCR of GIF image not Supported."
                    ElseIf (d.IsImage = True Or d.Extension.ToUpper.Equals("PDF")) Then
                        Console.WriteLine("Add PDF Document : " & d.DocumentID.ToString)
                        MyDoc.AddImageFile(DocPath, PrepareImageMode, Nothing)
                    Else
                        Dim typ As String

                        typ = d.Extension
                        If d.IsMasterSheet = True Then typ = "HTM"

                        Select Case UCase(typ)
                            Case "DOC", ".DOC", "DOCX", ".DOCX"
                                Console.WriteLine("Add Word Document : " & d.DocumentID.ToString)

                                RaiseEvent NextPage(0)

                                ReturnString = OCRWord(DocPath)

                            Case "XLS", ".XLS", "XLSX", ".XLSX"
                                Console.WriteLine("Add Excel Document : " & d.DocumentID.ToString)
                                RaiseEvent NextPage(0)

                                ReturnString = OCRExcel(DocPath)

                            Case "TXT", ".TXT", "HTM", "EML", ".EML", "HTML"
                                Console.WriteLine("Add Text Document : " & d.DocumentID.ToString)

                                RaiseEvent NextPage(0)

                                ReturnString = OCRText(DocPath)

                            Case "MSG", ".MSG"
                                Console.WriteLine("Add Email Document : " & d.DocumentID.ToString)
                                RaiseEvent NextPage(0)
                                ReturnString = OCREmail(DocPath)
                            Case Else
                                If d.Words.Count = 0 Then
                                    d.FullText = "NO OCR" 'send back NO OCR
                                End If

                        End Select 'Main Routine

                        ' Non-image documents are complete at this point and count as successful
                        ' without recognition.
                        d.FullText = ReturnString
                        sucessIDs.Add(d.DocumentID)
                    End If

                    cnt += 1

                Catch ex As Exception
                    Console.WriteLine("Document Failed : " & d.DocumentID.ToString)
                    FailedIDs.Add(d.DocumentID)
                End Try

            Next d

            Try

                ' Returning here still runs the outer Finally, so documents handled by the
                ' extractors get their outcome events.
                If MyDoc.Pages.Count = 0 Then
                    Console.WriteLine("No Pages to Process")
                    Exit Sub
                End If
                'NOW PROCESS
                MyDoc.PageFlushingPolicy = PageFlushingPolicyEnum.PFP_Auto
                If Not Directory.Exists(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\") Then
                    Directory.CreateDirectory(UI.Viewers.UIFunctions.GetTempFolder & "FBOCRA\")
                End If
                MyDoc.TempDir = UI.Viewers.UIFunctions.GetTempFolder() & "FBOCRA\"
                'Preprocessing
                If ApplyDeskew Then
                    Console.WriteLine("Deskew Documents")
                    DeskewDocument(MyDoc, String.Empty)
                End If

                If ApplyDespeckle Then
                    Console.WriteLine("Despeckle Documents")
                    DespeckleDocument(MyDoc, String.Empty)
                End If

                If ApplyRotation Then
                    Console.WriteLine("Rotate Documents")
                    RotateDocument(MyDoc, String.Empty)
                End If

                Debug.Print("ABBYY starts OCR for all " & MyDoc.Pages.Count.ToString & " documents at: " & DateTime.Now.ToString)
                ' OCR ALL PAGES
                RaiseEvent ShowProgress(String.Format("Performing OCR on all {0} pages", MyDoc.Pages.Count), 0)
                Console.WriteLine(String.Format("Performing OCR on all {0} pages", MyDoc.Pages.Count), 0)

                ' One call recognises the pages of every document together, using the shared
                ' processing parameters.
                MyDoc.AnalyzeAndRecognize(PageProcessingParams, Nothing)
                RaiseEvent ShowProgress(String.Format("Performing OCR on all {0} pages", MyDoc.Pages.Count), 100)

                Debug.Print("ABBYY ends OCR for all " & MyDoc.Pages.Count.ToString & " documents at: " & DateTime.Now.ToString)

                Dim documentOnPage As Boolean = False
                Dim LastID As Integer = 0
                Dim pageCount As Integer = 1

                Dim LastDocPages As New Dictionary(Of Long, Integer)
                Dim documentID As Integer

                ' First pass: counts consecutive pages per document ID and clears each document's
                ' words. It relies on each document's pages being next to each other, in the order
                ' they were added.
                For f As Integer = 0 To MyDoc.Pages.Count - 1

                    Me.CurrentPage = f

                    Try
                        'Track document ID by page
                        Dim path As String = MyDoc.Pages.Item(f).SourceImagePath
                        ' The page's source file name without its extension is the DocumentID; for
                        ' example, "...\1234.tif" gives 1234. A name that is not numeric throws,
                        ' and the empty Catch skips that page.
                        documentID = Convert.ToInt32(System.IO.Path.GetFileNameWithoutExtension(path))

                        Dim Doc As Document = Docs.FindDocument(documentID)
                        Dim childNumber As Integer = Docs.IndexOf(Doc)

                        ' A new ID starts a new count. For example, pages from documents 7, 7, 9
                        ' give documentPageCount {7: 2, 9: 1} and LastDocPages {7: 2, 9: 3}, the
                        ' one-based index of each document's last page.
                        If LastID = 0 Or LastID <> documentID Then
                            ' reset page counter for document and last id counter
                            pageCount = 1
                            LastID = documentID

                            'record page count for document as dictionary
                            Dim documentPage As Long = CType(documentID, Long)
                            ' Add throws if an ID turns up again after another document's pages.
                            ' The empty Catch then skips that page, so it is not counted.
                            documentPageCount.Add(documentPage, pageCount)
                            LastDocPages.Add(documentPage, f + 1)

                            Docs(childNumber).FullText = String.Empty
                            If Me.m_Words Is Nothing Then
                                Me.m_Words = New WordCollection()
                            Else
                                m_Words.Clear()
                            End If

                        ElseIf LastID = documentID Then
                            'document ID is still same as last page run
                            pageCount += 1

                            Dim documentPage As Long = CType(documentID, Long)

                            If documentPageCount.ContainsKey(documentPage) Then
                                documentPageCount(documentPage) = pageCount
                            End If

                            If LastDocPages.ContainsKey(documentID) Then
                                LastDocPages(documentID) = f + 1
                            End If

                        End If
                        ' Runs for every page, so each document's previous Words are cleared and
                        ' disposed before the second pass assigns new ones.
                        Docs.Item(childNumber).Words.Clear()
                        Docs.Item(childNumber).Words.Dispose()

                    Catch ex As Exception

                    End Try

                Next

                Dim p As Integer = 0
                ' Second pass: walks documents in the order they were first seen and uses the
                ' running counter p as the page index in the combined FRDocument. This is why page
                ' counts must match the contiguous page layout from the first pass.
                For Each kvp As KeyValuePair(Of Long, Integer) In documentPageCount
                    Dim doc As Document = Docs.FindDocument(kvp.Key)
                    Dim childNumber As Integer = Docs.IndexOf(doc)
                    Docs(childNumber).Pages = kvp.Value
                    RaiseEvent ShowProgress(String.Format("Word Processing on Page {0} of {1}", p + 1, MyDoc.Pages.Count.ToString), Convert.ToInt32(Math.Floor(100 * (p + 1) / Docs.Count)))

                    'so we have the last page of the last doc
                    For i As Integer = 0 To kvp.Value - 1

                        Try

                            ' SiteOCR extracts words only for TIFF documents with CalculateWords
                            ' set, and always appends page text. AutoOCR and AutoIndex always
                            ' extract words and append text only when FullTextSearching is on.
                            ' Unknown does both. Any other route only raises FB_SaveWords.
                            If Me.m_ParentRouteType = FBEnumerations.RouteType.SiteOCR Then
                                'calculate words
                                If Docs(childNumber).IsTIFF AndAlso CalculateWords Then
                                    ' we only care about these for TIFFs that are potentially
                                    ' going to be linked directly to FlexiFields. Word objects
                                    ' only exist on schedule object descriptors for TIFFs.
                                    Me.CalculateStatisticsForLayout(MyDoc.Pages.Item(p).Layout, MyDoc.Pages.Item(p).ImageDocument)
                                End If

                                Docs(childNumber).Words = Me.m_Words
                                Docs(childNumber).FullText &= MyDoc.Pages(p).PlainText.Text

                            ElseIf Me.m_ParentRouteType = FBEnumerations.RouteType.AutoOCR Or Me.m_ParentRouteType = FBEnumerations.RouteType.AutoIndex Then
                                If Me.m_FullTextSearching Then

                                    Docs(childNumber).FullText &= MyDoc.Pages(p).PlainText.Text
                                End If

                                Me.CalculateStatisticsForLayout(MyDoc.Pages.Item(p).Layout, MyDoc.Pages.Item(p).ImageDocument)

                                'below  to destination index control
                                Docs(childNumber).Words = Me.m_Words
                            ElseIf Me.m_ParentRouteType = FBEnumerations.RouteType.Unknown Then

                                Me.CalculateStatisticsForLayout(MyDoc.Pages.Item(p).Layout, MyDoc.Pages.Item(p).ImageDocument)

                                'below  to destination index control
                                Docs(childNumber).Words = Me.m_Words
                                Docs(childNumber).FullText &= MyDoc.Pages(p).PlainText.Text

                            End If

                            ' i is the page's position within this document, so a three-page
                            ' document raises this with 0, 1 and 2.
                            RaiseEvent FB_SaveWords(Docs(childNumber), i)

                        Catch ex As Exception
                            ' A page failure marks the whole document as failed and records a
                            ' message, but its remaining pages are still processed.
                            FailedIDs.Add(kvp.Key)
                            If m_ErrorList Is Nothing Then m_ErrorList = New List(Of String)
                            m_ErrorList.Add(String.Format("Could not load data for page {0} of {1}, Error Message: {2}", p + 1, MyDoc.Pages.Count.ToString, ex.Message))
                            RaiseEvent ShowProgress(String.Format("Could not load data for page {0} of {1}, Error Message: {2}", p + 1, MyDoc.Pages.Count.ToString, ex.Message), 100)

                        Finally
                            GC.Collect()
                            GC.WaitForPendingFinalizers()
                            ' Every page is flushed once its words and text have been taken,
                            ' whether it succeeded or not.
                            MyDoc.Pages.Item(p).FlushExt(False)
                        End Try

                        ' p advances across document boundaries; it is the index into the combined
                        ' FRDocument.
                        p += 1
                    Next

                    ' Recording the ID in DoneIDs stops the Finally block from raising
                    ' FB_DocumentDone a second time.
                    RaiseEvent FB_DocumentDone(Docs(childNumber))
                    DoneIDs.Add(kvp.Key)

                Next 'main processing loop

                'MAKE MULTIPLE TIFFS under current MyDoc
                Dim tiffWriter As MultipageImageWriter = Nothing
                Dim LastPath As String = String.Empty
                Dim OldPath As String = String.Empty
                Dim CreateNewMultiPage As Boolean = True
                ' Third pass: rewrites each source image file with its processed pages. A new
                ' writer is opened whenever the source path changes from the previous page, so
                ' consecutive pages of one file go into one multipage image. PDF pages get no
                ' writer and are left as they are.
                For f As Integer = 0 To MyDoc.Pages.Count - 1
                    Try

                        RaiseEvent ShowProgress(String.Format("Modifying Page {0} of {1}", f + 1, MyDoc.Pages.Count.ToString), Convert.ToInt32(Math.Floor(100 * (f + 1) / Docs.Count)))

                        Dim path As String = MyDoc.Pages.Item(f).SourceImagePath
                        LastPath = System.IO.Path.GetDirectoryName(path)

                        If OldPath = String.Empty Or OldPath <> path Then
                            ' not yet processed this file
                            OldPath = path
                            CreateNewMultiPage = True

                        ElseIf OldPath = path Then
                            CreateNewMultiPage = False
                        End If

                        ' get multipage writer

                        If MyDoc.Pages.Item(f).ImageDocument.SourceImageFileFormat = ImageFileFormatEnum.IFF_TiffBwCcittGroup3Fax Then
                            ' Group 3 fax sources are rewritten as plain Group 3 TIFF; other
                            ' non-PDF sources keep their own format.
                            If CreateNewMultiPage = True Then
                                tiffWriter = oFREngine.CreateMultipageImageWriter(MyDoc.Pages.Item(f).SourceImagePath, ImageFileFormatEnum.IFF_TiffBwCcittGroup3)
                            End If
                        Else

                            If Not System.IO.Path.GetExtension(path).ToUpper.Equals(".PDF") Then
                                If CreateNewMultiPage = True Then
                                    tiffWriter = oFREngine.CreateMultipageImageWriter(MyDoc.Pages.Item(f).SourceImagePath, MyDoc.Pages.Item(f).ImageDocument.SourceImageFileFormat)
                                End If

                            Else
                                tiffWriter = Nothing
                            End If
                        End If

                        If Not tiffWriter Is Nothing Then
                            tiffWriter.AddPage(MyDoc.Pages.Item(f).ImageDocument.ColorImage)
                        End If

                        GC.Collect(0, GCCollectionMode.Forced)
                        GC.WaitForPendingFinalizers()

                        MyDoc.Pages.Item(f).FlushExt(False)
                        ' Reaching this line marks the page's document as successful, including
                        ' PDF pages that were not rewritten.
                        sucessIDs.Add(Convert.ToInt32(System.IO.Path.GetFileNameWithoutExtension(path)))
                    Catch ex As Exception
                        FailedIDs.Add(documentID)
                    End Try
                Next
                Try
                    tiffWriter = Nothing

                    ' The FRDocument is closed here, but the engine is kept loaded, unlike in the
                    ' single-document path.
                    MyDoc.Close()
                    GC.Collect(0, GCCollectionMode.Forced)
                    GC.WaitForPendingFinalizers()
                    RaiseEvent FB_SetReloadPath(LastPath)

                Catch ex As Exception
                    Throw
                End Try

            Catch ex As Exception
                Throw New Exception(String.Format("Could not open image: {0}", ex.Message))
            End Try

        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Throw
        Finally

            ' Outcome precedence: a failed ID raises FB_DocumentFailed even if it was also marked
            ' successful. Otherwise, a document never marked successful is reset. A successful one
            ' that did not get FB_DocumentDone in the main loop gets it now. Filtered-out HTM and
            ' HTML documents always fall into the reset case.
            For Each nextDocument As Document In Docs
                If FailedIDs.Contains(nextDocument.DocumentID) Then
                    Console.WriteLine("Document ID: " & nextDocument.DocumentID.ToString & " Failed")
                    RaiseEvent FB_DocumentFailed(nextDocument)
                ElseIf sucessIDs.Contains(nextDocument.DocumentID) = False Then
                    Console.WriteLine("Document ID: " & nextDocument.DocumentID.ToString & " Reset")
                    RaiseEvent FB_ResetDocument(nextDocument)
                ElseIf DoneIDs.Contains(nextDocument.DocumentID) = False Then
                    Console.WriteLine("Document ID: " & nextDocument.DocumentID.ToString & " Done")
                    RaiseEvent FB_DocumentDone(nextDocument)
                End If

            Next

        End Try

    End Sub

    ''' <summary>
    ''' Extracts words page by page after recognition, setting CurrentPage first so words carry
    ''' their page index. A page failure is recorded in m_ErrorList, which OCRDocument appends to
    ''' its result, and processing moves on. Pages are flushed only under the flush-to-disk policy.
    ''' Words are assigned only when at least one was found, so an empty result leaves the
    ''' document's existing Words in place.
    ''' </summary>
    Private Sub DoCalculation(ByRef FRDocument As FRDocument, ByRef Document As Document)
        For p As Integer = 0 To FRDocument.Pages.Count - 1
            ' Progress is taken before the page is processed: floor(100 * p / count), so a
            ' four-page document reports 0, 25, 50 and 75.
            RaiseEvent ShowProgress(String.Format("Processing OCR on Page {0}", p + 1), Convert.ToInt32(Math.Floor(100 * (p / (FRDocument.Pages.Count)))))

            Try

                Me.CurrentPage = p
                Me.CalculateStatisticsForLayout(FRDocument.Pages(p).Layout, FRDocument.Pages.Item(p).ImageDocument)

            Catch ex As Exception

                m_ErrorList.Add(String.Format("Could not load data for page {0}, Error Message: {1}", p + 1, ex.Message))
                RaiseEvent ShowProgress(String.Format("Could not load data for page {0}, Error Message: {1}", p + 1, ex.Message), 100)

            Finally
                If FRDocument.PageFlushingPolicy = PageFlushingPolicyEnum.PFP_FlushToDisk Then
                    FRDocument.Pages(p).FlushExt(False)
                    Dim [Structure] As IDocumentStructure = FRDocument.Pages(p).Document.DocumentStructure
                    [Structure].UnloadUnusedPagesExt(False)
                    GC.Collect(0, GCCollectionMode.Forced)
                    GC.WaitForPendingFinalizers()
                End If

            End Try
        Next

        If m_Words.Count > 0 Then
            Document.Words = m_Words
        End If

    End Sub

    ''' <summary>
    ''' Same as the document-wide overload but for a single page. It relies on the caller having set
    ''' CurrentPage, which is used for the word stamps, the progress percentage and the error
    ''' messages.
    ''' </summary>
    Private Sub DoCalculation(ByRef thisPage As FRPage, ByRef Document As Document)

        Try
            ' calculate statistics for current page
            RaiseEvent ShowProgress(String.Format("Processing OCR on Page {0}", CurrentPage + 1), Convert.ToInt32(Math.Floor(100 * (CurrentPage / (thisPage.Document.Pages.Count)))))

            Me.CalculateStatisticsForLayout(thisPage.Layout, thisPage.ImageDocument)

        Catch ex As Exception
            m_ErrorList.Add(String.Format("Could not load data for page {0}, Error Message: {1}", CurrentPage + 1, ex.Message))
            RaiseEvent ShowProgress(String.Format("Could not load data for page {0}, Error Message: {1}", CurrentPage + 1, ex.Message), 100)

        Finally
            ' We can release the Document, Page and Image and related memory 
            ' objects from this point (NB: if we have it open in the 
            ' AbbyyOCRViewer control, then the document WILL be re-loaded in 
            ' from disk, but memory usage will still be optimized).
            If thisPage.Document.PageFlushingPolicy = PageFlushingPolicyEnum.PFP_FlushToDisk Then
                thisPage.FlushExt(False)
                Dim [Structure] As IDocumentStructure = thisPage.Document.DocumentStructure
                [Structure].UnloadUnusedPagesExt(False)
                GC.Collect(0, GCCollectionMode.Forced)
                GC.WaitForPendingFinalizers()
            End If
        End Try

        If m_Words.Count > 0 Then
            Document.Words = m_Words
        End If

    End Sub

    ''' <summary>
    ''' Blocks the calling thread for about one second by polling a Stopwatch in a tight loop,
    ''' keeping the thread busy rather than sleeping. Used between delete retries.
    ''' </summary>
    Private Sub wait()
        Dim sWatch As New Stopwatch
        sWatch.Start()
        While sWatch.ElapsedMilliseconds < 1000
            Continue While
        End While
        sWatch.Stop()
    End Sub

    ''' <summary>
    ''' Assembly resolve handler for FREngine. It tries the Abbyy folder beside the application
    ''' folder, then JalneVan\Abbyy under Program Files, then the same under Program Files (x86).
    ''' Returning Nothing lets the load failure stand.
    ''' </summary>
    Private Function HandleFailedAssemblyLoad(ByVal sender As Object, ByVal e As ResolveEventArgs) As System.Reflection.Assembly
        'This error is thrown by the JalneVan Viewer Web Service when the FREngine.dll is not able to be located in the Bin folder
        If e.Name.Contains("FREngine") Then
            'Try and grab the one in the Windows Folders structure, on the Default Installation of the application...
            Dim absolutePath As String = ""
            ' Steps up from the application folder to its parent. For example, an application in
            ' "D:\App\bin" looks for "D:\App\Abbyy\FREngine.dll".
            absolutePath = My.Application.Info.DirectoryPath
            Dim thisDIrectory As New System.IO.DirectoryInfo(absolutePath)
            thisDIrectory = thisDIrectory.Parent
            absolutePath = thisDIrectory.FullName
            If Not absolutePath.EndsWith("\") Then absolutePath &= "\"
            absolutePath &= "Abbyy\FREngine.dll"
            If System.IO.File.Exists(absolutePath) Then
                Return grabAssembly(absolutePath)
            End If

            'Try the windows location as a runtime folder (ONLY CURRENTLY 64bit location)
            absolutePath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            If Not absolutePath.EndsWith("\") Then absolutePath &= "\"
            absolutePath &= "JalneVan\Abbyy\FREngine.dll"
            If System.IO.File.Exists(absolutePath) Then
                Return grabAssembly(absolutePath)
            End If

            ' Builds the 32-bit Program Files path by appending " (x86)" to the ProgramFiles
            ' folder, such as "C:\Program Files (x86)".
            absolutePath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)"
            If Not absolutePath.EndsWith("\") Then absolutePath &= "\"
            absolutePath &= "JalneVan\Abbyy\FREngine.dll"
            If System.IO.File.Exists(absolutePath) Then
                Return grabAssembly(absolutePath)
            End If

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the assembly from this exact absolute path. Any load exception goes back to the
    ''' resolve handler's caller.
    ''' </summary>
    Private Function grabAssembly(ByVal loc As String) As System.Reflection.Assembly
        Return System.Reflection.Assembly.LoadFile(loc)
    End Function

#End Region

End Class
