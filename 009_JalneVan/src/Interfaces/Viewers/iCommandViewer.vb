' Declares a viewer controlled through settable properties. These set which files, documents,
' fields or routed item to show, the window title and start position, which document and file
' controls are visible, and the auto-print and auto-email options. Alongside them sit ShowData,
' two Close forms, a ViewerClosed event and a byte-array command pair. ViewerType, declared after
' the interface, types its ViewerType property.
Namespace Interfaces.Viewers
    Public Interface iCommandViewer
        Event ViewerClosed()

        Property CloseAllViewers() As Boolean
        Property ShowFileViewer() As Boolean
        'For auto printing
        Property AutoPrint() As Boolean
        Property AutoPrintSuccessMessage() As String
        Property AutoPrintPrintJobName() As String
        Property AutoPrintShowDialog() As Boolean
        Property AutoPrintShowPrintStatus() As Boolean
        'For Auto-Email
        Property AutoEmail() As Boolean
        Property AutoEmailSubject() As String
        Property AutoEmailBody() As String
        Property AutoEmailZipContents() As Boolean

        Property ViewerType() As ViewerType
        Property UserID() As Long

        Property Fields() As FieldCollection

        ''' <summary>
        ''' Untyped ArrayList forms sit beside the single Long IDs for files and documents, and the
        ''' interface itself does not relate the two.
        ''' </summary>
        Property FileIDs() As ArrayList
        Property FileID() As Long

        Property RoutedItemID() As Long

        Property DocumentIDs() As ArrayList
        Property DocumentID() As Long
        Property Separator() As String
        Property Divider() As String

        ''' <summary>
        ''' Count and Closed are read-only here, so only the implementation sets them.
        ''' </summary>
        ReadOnly Property Count() As Integer
        ReadOnly Property Closed() As Boolean
        Property LogFile() As String

        'Document - controls
        Property Doc_EnableAnnotations() As Boolean
        Property Doc_ShowAnnotations() As Boolean
        Property Doc_EnableToolbar() As Boolean
        Property Doc_ShowNotes() As Boolean
        Property Doc_ShowInfo() As Boolean
        Property Doc_ShowPlugins() As Boolean
        Property Doc_ShowRevisions() As Boolean
        Property Doc_ShowSignatures() As Boolean
        Property Doc_ShowToolbarOptions() As Boolean
        Property Doc_ShowToolbarSave() As Boolean
        Property Doc_ShowToolbarPrint() As Boolean
        Property Doc_ShowToolbarEmail() As Boolean
        Property Doc_ShowToolbarWorkflow() As Boolean
        Property Doc_ShowToolbarZoom() As Boolean
        Property Doc_ShowToolbarRotate() As Boolean
        Property Doc_ShowToolbarSplitScreen() As Boolean
        Property Doc_ShowToolbarAnnotations() As Boolean

        'File - controls
        Property File_ShowDetails() As Boolean
        Property File_ShowInputs() As Boolean
        Property File_ShowOutputs() As Boolean
        Property File_ShowWorkflow() As Boolean
        Property File_ShowNotes() As Boolean

        Property FullTextDocumentIDs() As ArrayList
        Property FullTextTerms() As String ' for highlighting
        Property FormTitle() As String
        Property Files() As FileCollection
        Property Document() As Document
        Property Documents() As DocumentCollection

        Property WindowName() As String
        Function ShowData() As Boolean
        Sub Close()
        ''' <summary>
        ''' Close is overloaded: the Sub form takes nothing and returns nothing, while this form
        ''' takes a Name and returns a Boolean; VB tells them apart by the parameter list.
        ''' </summary>
        Function Close(ByVal Name As String) As Boolean
        ''' <summary>
        ''' CreateCommands returns the same Byte() type that ProcessCommands takes, so the output of
        ''' one can be passed to the other.
        ''' </summary>
        Function CreateCommands() As Byte()
        Function ProcessCommands(ByVal Commands As Byte()) As Boolean
        ''' <summary>
        ''' This is a method, not an event, so whoever holds the iCommandViewer calls it directly
        ''' and passes an iFileViewer.
        ''' </summary>
        Sub FB_ShowFilesComplete(ByVal FileViewer As iFileViewer)

        Function GetPluginCall() As String

        Property StartPosX() As Long
        Property StartPosY() As Long
        Property StartPosWidth() As Long
        Property StartPosHeight() As Long

        Property RouteStepIDQueue() As Long
        Property ReIndexFile() As File
        Property CustomAssemblies() As ArrayList

    End Interface

    ''' <summary>
    ''' Unnumbered members take values by position: Document 0, File 1, Admin 2, Scan 3, Report 4.
    ''' Inserting a member among them shifts the ones after it, while Custom (999) and the three
    ''' negative members keep their fixed values.
    ''' </summary>
    Public Enum ViewerType
        Document
        File
        Admin
        Scan
        Report
        Custom = 999
        CommandsOnly = -999
        NetLabels = -900
        ExternalViewer = -901
    End Enum
End Namespace
