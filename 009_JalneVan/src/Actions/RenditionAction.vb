Imports System.IO

Namespace Actions
Public Class RenditionAction
    Inherits Action

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region 'Constructors

#Region "Methods"

#Region "Utility Functions"

    ''' <summary>
    ''' Runs the "Documents For Render" report for one project and returns its documents, or Nothing
    ''' when the report cannot be found.
    ''' </summary>
    Private Function ExecuteReport(FBBusiness As JalneVan.Business.Standard, ProjectID As Long) As DocumentCollection

        Me.Context.Business.Reports.Filter.Name = "Documents For Render"
        Me.Context.Business.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelAll

        Me.Context.Business.Reports.Fill()

        ' If no report is found at LevelAll, the lookup is retried at LevelCustom before giving
        ' up.
        If Me.Context.Business.Reports.Count = 0 Then
            Me.Context.Business.Reports.Filter.Name = "Documents For Render"
            Me.Context.Business.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelCustom

            Me.Context.Business.Reports.Fill()

            If Me.Context.Business.Reports.Count = 0 Then
                FBFunctions.SetContextVariable("FB_Message", "Renditions Error: Could not find 'Documents to Render' Report.", FBEnumerations.ObjectType.RoutePath, Context)
                ' Nothing here makes the caller add no documents for this project.
                Return Nothing
            End If
        End If

        'Initialize Document Collection to return.
        Dim Result As New DocumentCollection

        'Use the report to collect the documents that need to be rendered, and the pages for which to create renditions.
        Dim DocumentsForRenderReport As Report = FBBusiness.Reports.Item(0)
        DocumentsForRenderReport.ReportParms.Fill()

        Dim ReportParm As ReportParm

        'Set the Report Parameter for Range Begin.
        ReportParm = DocumentsForRenderReport.ReportParms.Item("RangeBegin")
        ' Each parameter is set only if the report defines it; otherwise the report's own value
        ' stands.
        If ReportParm IsNot Nothing Then
            ReportParm.Value = "1"
        End If

        'Set the Report Parameter for Range Length.
        ReportParm = DocumentsForRenderReport.ReportParms.Item("RangeLength")
        If ReportParm IsNot Nothing Then
            ' The first 1000 rows by DocumentID, which matches the cap applied in Execute.
            ReportParm.Value = "1000"
        End If

        'Set the Report Parameter for Sort.
        ReportParm = DocumentsForRenderReport.ReportParms.Item("Sort")
        If ReportParm IsNot Nothing Then
            ReportParm.Value = "DocumentID"
        End If

        'Set the Report Parameter for ProjectID.
        ReportParm = DocumentsForRenderReport.ReportParms.Item("ProjectID")
        If ReportParm IsNot Nothing Then
            ReportParm.Value = ProjectID.ToString
        End If

        'Set the Report Parameter for SkipExtensions.
        ReportParm = DocumentsForRenderReport.ReportParms.Item("SkipExtensions")
        If ReportParm IsNot Nothing Then
            ReportParm.Value = ""
        End If

        'Run the report.
        DocumentsForRenderReport.Run()

        'Populate the Results into the Result Document Collection.
        Result.Populate(DocumentsForRenderReport.DataSet)

        'Return the Result Document Collection.
        Return Result
    End Function

#End Region 'Utility Functions

#Region "Overridden Functions"

    ''' <summary>
    ''' Returns Nothing, which becomes False as a Boolean; nothing is read from the control.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As UserControl) As Boolean
        ValidateContext(Me.ShortDescription)

        ' Throws InvalidCastException if UC is not a RenditionActionUC.
        Dim UserControl As RenditionActionUC = UC

        Return Nothing
    End Function

    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(Me.ShortDescription)

        'Create a copy of the UserControl to configure, and supply a reference to the collection of rules.
        Dim UserControl As New RenditionActionUC

        ' The settings panel shows only this action's long description.
        UserControl.Label1.Text = Me.LongDescription

        Return UserControl
    End Function

    ''' <summary>
    ''' Collects up to 1000 documents from qualifying projects, then renders each page as an image;
    ''' per-document errors go to FB_Message, and Normal is returned even when some documents fail.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(Me.ShortDescription)

        ' A routed item is required; without one the step throws instead of running.
        If Me.Context.RoutedItem Is Nothing Then
            Throw New System.Exception(My.Resources.Routing_Rules_String9 _
                                       & "-" _
                                       & My.Resources.Routing_Rules_String29 _
                                       & ": " _
                                       & My.Resources.Routing_Rules_String19)
        End If

        Log_Event("Rendition Processing has started.", False)
        Console.WriteLine("" & DateTime.Now & " - Rendition Processing has started.")

        Dim RenditionSystemSetting As Integer = 0
        Dim TotalRenditionsPerfromed As Long = 0
        Dim RenditionDocumentCollection As New DocumentCollection
        Dim CurrentProject As JalneVan.FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.NoRenditions

        ' A failure while collecting is recorded and rendering still runs on whatever was
        ' collected before it.
        Try
            'Fill the objects.
            If Not Me.Context.Business.Settings.Filled Then Me.Context.Business.Settings.Fill()
            If Not Me.Context.Business.Projects.Filled Then Me.Context.Business.Projects.Fill()

            Dim SystemRendition As String = Me.Context.Business.Settings.GetPropertyValue("RenditionPerformed")
            Dim SystemRenditionImplemented As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.NoRenditions

            ' A missing or non-numeric setting leaves NoRenditions, so projects set to
            ' MainSettings are then skipped.
            If Integer.TryParse(SystemRendition, RenditionSystemSetting) Then
                SystemRenditionImplemented = RenditionSystemSetting
            End If

            'First Loop to itemize all Projects.
            For Each Project As JalneVan.Project In Me.Context.Business.Projects

                Console.WriteLine("" & DateTime.Now & " - Rendition Project = " & Project.Name)

                ' Checked before each project, so no further reports run once 1000 documents are
                ' held.
                If Not (RenditionDocumentCollection.Count < 1000) Then
                    Console.WriteLine("" & DateTime.Now & " - Found more than 1000 documents - current count - " & RenditionDocumentCollection.Count.ToString)
                    Exit For
                End If

                ' Only projects set to ScheduledJob are used, or those set to MainSettings when
                ' the system setting is ScheduledJob; every other project is skipped.
                If Project.RenditionPerformed = FBEnumerations.RenditionPerformed.ScheduledJob Then
                    CurrentProject = Project.RenditionPerformed
                    Console.WriteLine("" & DateTime.Now & " - Rendition Project = " & Project.Name & " - Set for Scheduled Job")
                ElseIf Project.RenditionPerformed = FBEnumerations.RenditionPerformed.MainSettings AndAlso SystemRenditionImplemented = FBEnumerations.RenditionPerformed.ScheduledJob Then
                    CurrentProject = SystemRenditionImplemented
                    Console.WriteLine("" & DateTime.Now & " - Rendition Project = " & Project.Name & " - Set to System Settings - System set to Scheduled Job")
                Else
                    Continue For
                End If

                'Execute the report to retrieve the documents that require renditions.
                Using DocumentCollection As DocumentCollection = ExecuteReport(Me.Context.Business, Project.ProjectID)
                    Console.WriteLine("" & DateTime.Now & " - Looking for Rendition Documents in = " & Project.Name)
                    If DocumentCollection IsNot Nothing Then
                        For Each Document As Document In DocumentCollection
                            RenditionDocumentCollection.Add(Document)

                            ' Checked after each add, so the total never passes 1000; with 990
                            ' already collected and 50 returned here, only 10 are added and the
                            ' outer loop then stops.
                            If Not (RenditionDocumentCollection.Count < 1000) Then
                                Exit For
                            End If
                        Next
                    End If
                End Using
            Next

            Me.Context.Business.WireCollection(RenditionDocumentCollection)
        Catch ex As Exception
            ' Quotes are doubled and line breaks become `" & vbcrlf & "` so the message can sit
            ' inside a double-quoted VB string.
            FBFunctions.SetContextVariable("FB_Message", "Renditions Error: " & ex.Message.Replace("""", """""").Replace(Environment.NewLine, """ & vbcrlf & """), FBEnumerations.ObjectType.RoutePath, Context)
            Console.WriteLine("" & DateTime.Now & " - Rendition Error: " & ex.Message)
        End Try

        Console.WriteLine("" & DateTime.Now & " - Rendition Documents found = " & RenditionDocumentCollection.Count.ToString)

        'For each document in the collection, create a rendition for each page of the document (unless otherwise specified).
        For Each Document As Document In RenditionDocumentCollection
            Console.WriteLine("" & DateTime.Now & " - Creating Rendition for Document ID = " & Document.DocumentID.ToString)
            ' Each document has its own Try, so one failure is recorded and the loop moves on to
            ' the next document.
            Try
                'Skip Unsupported Renderable Documents
                If Not Document.IsRenderable Then Continue For

                Dim PageRange As New List(Of Integer)
                Dim PageCount As Integer = 1     'Default to one page for Image and Text Documents; a TIFF counts its frames below. 
                'Calculate the Page Count for Word Documents.
                If Document.Extension.ToUpper = "DOC" OrElse Document.Extension.ToUpper = "DOCX" Then
                    Document.PopulateDocument(False)
                    ' The bytes must be loaded before the pages can be counted from them.
                    PageCount = JalneVan.Rendition.CountPagesWord(Document.BinaryData)
                Else
                    If Document.Extension.ToUpper = "XLS" OrElse Document.Extension.ToUpper = "XLSX" Then
                        Document.PopulateDocument(False)
                        PageCount = JalneVan.Rendition.CountPagesExcel(Document.BinaryData)
                    ElseIf Document.IsImage Then
                        Document.PopulateDocument(False)
                        Document.UpdatePageCount()
                        PageCount = Document.Pages
                    End If
                End If

                ' PDFs are exempt because they are written to a temp file below; any other type
                ' whose bytes were not loaded is reported and skipped.
                If Document.Extension.ToUpper <> "PDF" AndAlso Document.BinaryData Is Nothing Then
                    FBFunctions.SetContextVariable("FB_Message", $"Renditions Error: DocID {Document.DocumentID} : No Binary Data Found.", FBEnumerations.ObjectType.RoutePath, Context)
                    Console.WriteLine("No Binary Data found for Document ID = " & Document.DocumentID.ToString)
                    Continue For
                End If


                'Create the page range.
                PageRange.AddRange(Enumerable.Range(1, PageCount))

                ' Every rendition is produced as JPG, for PDFs and other types alike.
                Dim RenditionFormatType As Rendition.RenditionFormatType = Rendition.FormatTypeFromExtension("JPG")
                'PDFs Are Bypassing the Standard Rendition Creation because of a limitation of the Liberary that is generating Renditions for them
                If Document.Extension.ToUpper.Equals("PDF") Then

                    Document.PhysicalLocation = Path.GetTempFileName()
                    Document.SaveToDisk(Document.PhysicalLocation)

                    ' A new engine with these options replaces the shared one for every PDF.
                    Me.Context.Business.OCREngine = New JalneVan.FBOCRA With {
                        .ApplyDeskew = True,
                        .ApplyDespeckle = True,
                        .ApplyRotation = True,
                        .CalculateWords = True
                    }

                    ' Each returned file is one page image; Index numbers them from 1 in the order
                    ' returned.
                    Dim RenditionFiles As List(Of String) = Me.Context.Business.OCREngine.CreateRenditionForPDF(Document.PhysicalLocation)
                    Dim Index As Integer = 1
                    For Each RenditionFile In RenditionFiles
                        Dim RenditionFileBinary As Byte() = System.IO.File.ReadAllBytes(RenditionFile)
                        Dim MS = New MemoryStream()
                        MS.Seek(0, SeekOrigin.Begin)
                        MS.Write(RenditionFileBinary, 0, RenditionFileBinary.Count)
                        ' The bitmap is built only to read the page width and height.
                        Dim bmp As Bitmap = New Bitmap(MS)

                        Dim RenditionImage As JalneVan.Page = New JalneVan.Page(Document.ID, Index, JalneVan.Rendition.ExtensionFromFormatType(RenditionFormatType), FBEnumerations.PageStatus.Active, bmp.Width, bmp.Height, RenditionFileBinary)
                        ' Marks the new page to be inserted when PageImages is synced.
                        RenditionImage.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
                        RenditionImage.BinarySize = RenditionFileBinary.Length

                        Document.PageImages.Add(RenditionImage)

                        Index = Index + 1
                        bmp.Dispose()
                        MS.Flush()
                        System.IO.File.Delete(RenditionFile)
                    Next
                    System.IO.File.Delete(Document.PhysicalLocation)
                Else
                    'Create the Rendition(s) for the Document, supplying the RenditionFormatType which by default is JPG
                    Document.RenderNumberedPages(PageRange, RenditionFormatType, True)
                End If

                'Populate Page Images and Keep them there for upcoming sync.
                Document.PageImages.Sync()

                'Keep a count of the renditions we performed.
                TotalRenditionsPerfromed = TotalRenditionsPerfromed + CType(Document.PageImages.Count, Long)

                'Now that the renditions have been sync we can dispose of the memory, we should keep this in this specific order.
                'Dispose of the document bytes.
                Document.BinaryData = Nothing
                ' PageImages is cleared only after the count above has been read from it.
                Document.PageImages = Nothing

                Console.WriteLine("" & DateTime.Now & " - Rendition created for Document ID = " & Document.DocumentID.ToString)

            Catch FBEx As System.Exception
                'Eat the Exception, and add it to the Context Variables
                FBFunctions.SetContextVariable("FB_Message", $"Renditions Error: DocID {Document.DocumentID} : {FBEx.Message.Replace("""", """""").Replace(Environment.NewLine, """ & vbcrlf & """)}", FBEnumerations.ObjectType.RoutePath, Context)
                Console.WriteLine("" & DateTime.Now & " - Rendition Error for Document ID = " & Document.DocumentID.ToString & " Error: " & FBEx.Message)
            End Try

        Next

        RenditionDocumentCollection.Dispose()

        'Set ItemsProcessed Context Variable.
        FBFunctions.SetContextVariable("FB_ItemsProcessed", TotalRenditionsPerfromed.ToString, FBEnumerations.ObjectType.RoutePath, Context)
        Log_Event($"Renditions has processed {TotalRenditionsPerfromed.ToString}.", False)
        Console.WriteLine(String.Format("" & DateTime.Now & " - Renditions has processed {0}.", TotalRenditionsPerfromed.ToString))
        'Normal Return.
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Always succeeds; this action has no settings to check.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

#End Region 'Overridden Functions

#Region "Properties"

    Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_Cancel
        End Get
    End Property

    Overrides ReadOnly Property LongDescription As String
        Get
            Return "This action will Cancel the Route Step.  Note: This will not stop execution of the following rules."
        End Get
    End Property

    Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Routing_Rules_String26
        End Get
    End Property

#End Region 'Properties

#Region "Shared Methods"

    Public Overrides Function ToString() As String
        Return $"{Me.ShortDescription}"
    End Function

#End Region 'Shared Methods

#End Region 'Methods

#Region "Bridge Notes"

    ''' <summary>
    ''' Empty body; error numbers and messages passed here are discarded.
    ''' </summary>
    Public Sub Error_Event(ErrorNumber As Integer, ErrorMessage As String)
        ' Needed as stopgap to eliminate dependancy on Core
    End Sub

    ''' <summary>
    ''' Empty body, so calls in Execute record nothing and progress appears only on the console.
    ''' </summary>
    Public Sub Log_Event(Message As String, Verbose As Boolean)
        ' Needed as stopgap to eliminate dependancy on Core
    End Sub

    ''' <summary>
    ''' Represents the Configurable Settings that the Action will use.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RenditionSettings
        ''' <summary>
        ''' Defaults are NoRenditions, AllPages and a dimension of 800.
        ''' </summary>
        Public RenditionPerformed As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.NoRenditions
        Public RenditionAction As FBEnumerations.RenditionAction = FBEnumerations.RenditionAction.AllPages
        Public MaximumDimension As Integer = 800
    End Class

#End Region 'Bridge Notes
End Class
End Namespace
