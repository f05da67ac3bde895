' Hosts a file viewer and a document viewer side by side in a split container, and republishes the
' child events that AddEventHandlers wires as its own, so a containing application subscribes once
' here. ShowData wires those events and prepares the connection and project. It then fills the
' file collection or merges a prefilled one, copies the project's fields onto it, and may load a
' single document. After pushing the shared connection state into the file viewer, it starts
' tmrShowData. The timer tick runs the chosen child's ShowData and restores the saved splitter
' width. Keyboard shortcuts come from the parent form's KeyDown, and the splitter width goes to
' the current user's registry when the handle is destroyed.
Imports Microsoft.Win32
Imports JalneVan.DataObjects
Imports JalneVan.Interfaces.Viewers
Imports FB = JalneVan

Namespace Viewers
<System.Drawing.ToolboxBitmap(GetType(System.IO.FileSystemWatcher))> _
Partial Public Class FullViewer
    Inherits Viewers.BaseViewer
    Implements iFullViewer

#Region " Events "

    ' Events bubbled from the File Viewer
    Public Event FB_KeyDown(ByVal e As KeyEventArgs) Implements iFullViewer.FB_KeyDown
    ''' <summary>
    ''' Raised by FB_ShowFilesComplete_Int when FileViewer1 raises its own FB_ShowFilesComplete,
    ''' which can only happen after ShowData has called AddEventHandlers.
    ''' </summary>
    Public Event FB_ShowFilesComplete(ByVal FileViewer As iFileViewer) Implements iFullViewer.FB_ShowFilesComplete
    Public Event FB_DocSelected(ByVal Document As Document, ByVal Reload As Boolean) Implements iFullViewer.FB_DocSelected

    ' Events bubbled from the Document Viewer
    Public Event FB_FileViewer_DocPrint(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean) Implements iFullViewer.FB_FileViewer_DocPrint
    Public Event FB_FileViewer_DocShell() Implements iFullViewer.FB_FileViewer_DocShell
    ''' <summary>
    ''' Cancel is ByRef all the way through: RaiseEvent in the relay passes it by reference, so a
    ''' subscriber that sets it to True changes the flag the file viewer reads when its own event
    ''' returns.
    ''' </summary>
    Public Event FB_FileViewer_PageScanned_BMP(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap, ByRef Cancel As Boolean) Implements iFullViewer.FB_FileViewer_PageScanned_BMP
    Public Event FB_FileViewer_PageScanned(ByVal Document As Document, ByRef Cancel As Boolean) Implements iFullViewer.FB_FileViewer_PageScanned
    ''' <summary>
    ''' Declared Private, so outside code can only subscribe through the
    ''' iFullViewer.FB_FileViewer_PageImported member it implements; FB_FileViewer_Imported_Int
    ''' raises it for the file viewer's FB_PageImported.
    ''' </summary>
    Private Event FB_FileViewer_Imported(ByVal Document As Document, ByRef Cancel As Boolean) Implements iFullViewer.FB_FileViewer_PageImported
    ''' <summary>
    ''' Passes along the file viewer's six context menus, one for each kind of entry named by the
    ''' parameters, as the very objects the file viewer holds.
    ''' </summary>
    Public Event FB_SetMenus(ByVal RootMenu As System.Windows.Forms.ContextMenuStrip, ByVal FileMenu As System.Windows.Forms.ContextMenuStrip, ByVal SeparatorMenu As System.Windows.Forms.ContextMenuStrip, ByVal DividerMenu As System.Windows.Forms.ContextMenuStrip, ByVal PageMenu As System.Windows.Forms.ContextMenuStrip, ByVal MasterSheetMenu As System.Windows.Forms.ContextMenuStrip) Implements iFullViewer.FB_SetMenus
    Public Event FB_FileViewer_SetRights(ByVal AppliedGroup As Group) Implements iFullViewer.FB_FileViewer_SetRights
    ''' <summary>
    ''' Handled is ByRef, so a value a subscriber sets is seen by the file viewer once the relay
    ''' returns; the other Before events with a ByRef Handled behave the same way.
    ''' </summary>
    Public Event FB_Fields_Before(ByVal Project As Project, ByRef Handled As Boolean) Implements iFullViewer.FB_Fields_Before
    Public Event FB_Fields_After(ByVal Project As Project) Implements iFullViewer.FB_Fields_After
    ''' <summary>
    ''' TreeValue is ByRef, so a subscriber can replace the text the file viewer gets back for the
    ''' given file.
    ''' </summary>
    Public Event FB_SetFileVisualValue(ByVal Project As Project, ByVal File As File, ByRef TreeValue As String) Implements iFullViewer.FB_SetFileVisualValue
    Public Event FB_GetSelectedDocuments_Before(ByVal Documents As DocumentCollection, ByRef Handled As Boolean) Implements iFullViewer.FB_GetSelectedDocuments_Before
    Public Event FB_GetSelectedDocuments_After(ByVal Documents As DocumentCollection) Implements iFullViewer.FB_GetSelectedDocuments_After

    Private Sub FB_ShowFilesComplete_Int(ByVal FileViewer As iFileViewer)
        RaiseEvent FB_ShowFilesComplete(FileViewer)
    End Sub

    Private Sub FB_DocSelected_Int(ByVal Document As Document, ByVal Reload As Boolean)
        RaiseEvent FB_DocSelected(Document, Reload)
    End Sub

    Private Sub FB_FileViewer_DocPrint_Int(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean)
        RaiseEvent FB_FileViewer_DocPrint(SuccessMessage, PrintJobName, ShowDialog, ShowPrintStatus)
    End Sub

    Private Sub FB_FileViewer_DocShell_Int()
        RaiseEvent FB_FileViewer_DocShell()
    End Sub

    Private Sub FB_FileViewer_PageScanned_BMP_Int(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap, ByRef Cancel As Boolean)
        RaiseEvent FB_FileViewer_PageScanned_BMP(Document, bmp, Cancel)
    End Sub

    Private Sub FB_FileViewer_PageScanned_Int(ByVal Document As Document, ByRef Cancel As Boolean)
        RaiseEvent FB_FileViewer_PageScanned(Document, Cancel)
    End Sub

    Private Sub FB_FileViewer_Imported_Int(ByVal Document As Document, ByRef Cancel As Boolean)
        RaiseEvent FB_FileViewer_Imported(Document, Cancel)
    End Sub

    Private Sub FB_SetMenus_Int(ByVal RootMenu As System.Windows.Forms.ContextMenuStrip, ByVal FileMenu As System.Windows.Forms.ContextMenuStrip, ByVal SeparatorMenu As System.Windows.Forms.ContextMenuStrip, ByVal DividerMenu As System.Windows.Forms.ContextMenuStrip, ByVal PageMenu As System.Windows.Forms.ContextMenuStrip, ByVal MasterSheetMenu As System.Windows.Forms.ContextMenuStrip)
        RaiseEvent FB_SetMenus(RootMenu, FileMenu, SeparatorMenu, DividerMenu, PageMenu, MasterSheetMenu)
    End Sub

    Private Sub FB_FileViewer_SetRights_Int(ByVal AppliedGroup As Group)
        RaiseEvent FB_FileViewer_SetRights(AppliedGroup)
    End Sub

    Private Sub FB_Fields_Before_Int(ByVal Project As Project, ByRef Handled As Boolean)
        RaiseEvent FB_Fields_Before(Project, Handled)
    End Sub

    Private Sub FB_Fields_After_Int(ByVal Project As Project)
        RaiseEvent FB_Fields_After(Project)
    End Sub

    Private Sub FB_SetFileVisualValue_Int(ByVal Project As Project, ByVal File As File, ByRef TreeValue As String)
        RaiseEvent FB_SetFileVisualValue(Project, File, TreeValue)
    End Sub

    Private Sub FB_GetSelectedDocuments_Before_Int(ByVal Documents As DocumentCollection, ByRef Handled As Boolean)
        RaiseEvent FB_GetSelectedDocuments_Before(Documents, Handled)
    End Sub

    Private Sub FB_GetSelectedDocuments_After_Int(ByVal Documents As DocumentCollection)
        RaiseEvent FB_GetSelectedDocuments_After(Documents)
    End Sub

    ''' <summary>
    ''' Answers a locking check from either child viewer, since both FB_CheckLockingRights events
    ''' are attached here, and reports the result through eArgs rather than by throwing.
    ''' </summary>
    Private Sub FB_FileViewer_CheckLockingRights_Int(ByVal Entity As Base, ByVal eArgs As FB.FBEventArgs.LockingRightArgs)
        Try
            eArgs.Tag = Entity
            ' Tag and Handled are set before the check. A passing check therefore leaves Handled
            ' True, Cancel untouched and the entity in Tag. An FBException sets Cancel and
            ' replaces Tag with its message. Any other exception type is not caught and goes back
            ' to the child viewer that raised the event.
            eArgs.Handled = True
            FBBusiness.CheckLockingRights(Entity)
        Catch ex As FB.FBException
            eArgs.Cancel = True
            eArgs.Tag = ex.Message
        End Try
    End Sub

    ' Events bubbled to containing applications
    Public Event FB_SetToolbar(ByVal MainToolbar As System.Windows.Forms.ToolStrip) Implements iFullViewer.FB_SetToolbar
    Public Event FB_RunPlugin(ByVal PluginID As Long, ByVal PluginType As FB.FBEnumerations.Plugins.PluginType, ByVal FileID As Long, ByVal DocumentID As Long, ByVal RoutedID As Long) Implements iFullViewer.FB_RunPlugin
    Public Event FB_ShowDocumentStart() Implements iFullViewer.FB_ShowDocumentStart
    Public Event FB_ShowDocumentComplete() Implements iFullViewer.FB_ShowDocumentComplete
    Public Event FB_ShowDocumentError(ByVal Ex As System.Exception) Implements iFullViewer.FB_ShowDocumentError
    ''' <summary>
    ''' Cancel is ByRef, so a subscriber setting it to True is seen by DocumentViewer1 after the
    ''' relay returns.
    ''' </summary>
    Public Event FB_SaveDocument(ByVal Document As Document, ByRef Cancel As Boolean) Implements iFullViewer.FB_SaveDocument
    Public Event FB_StatusChanged(ByVal StatusText As String) Implements iFullViewer.FB_StatusChanged
    ''' <summary>
    ''' Subscribers see this before DocumentViewer1_FB_NextQueueItem runs, because its relay is
    ''' attached first. That handler then reloads the control and sets Handled to True whatever the
    ''' subscribers set.
    ''' </summary>
    Public Event FB_NextQueueItem(ByVal FileID As Long, ByVal DocumentID As Long, ByRef Handled As Boolean) Implements iFullViewer.FB_NextQueueItem
    Public Event FB_DocumentViewer_SetRights(ByVal AppliedGroup As Group) Implements iFullViewer.FB_DocumentViewer_SetRights
    ''' <summary>
    ''' ArchivePath is ByRef, so the path a subscriber assigns is the one DocumentViewer1 receives
    ''' back.
    ''' </summary>
    Public Event FB_GetArchivePath(ByRef ArchivePath As String) Implements iFullViewer.FB_GetArchivePath
    ''' <summary>
    ''' All five arguments are ByRef, including the collection itself. A subscriber can swap in a
    ''' different DocumentCollection, rename the job, change either flag or cancel, and
    ''' DocumentViewer1 sees each change.
    ''' </summary>
    Public Event FB_PrintDocument(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean, ByRef Cancel As Boolean) Implements iFullViewer.FB_PrintDocument
    Public Event FB_DocumentClosing(ByVal Document As Document) Implements iFullViewer.FB_DocumentClosing
    
    ' Backup events from iDocumentViewer
    Public Event FB_FillDividers_Before(ByVal Project As Project, ByRef Handled As Boolean) Implements iFullViewer.FB_FillDividers_Before
    Public Event FB_FillDividers_After(ByVal Project As Project) Implements iFullViewer.FB_FillDividers_After
    ''' <summary>
    ''' From FB_FillDividers_Before to FB_SetTempFolder_Before these relay DocumentViewer1's
    ''' FB_DocView_ events under shorter names.
    ''' </summary>
    Public Event FB_PopulateDocument_Before(ByVal Document As Document) Implements iFullViewer.FB_PopulateDocument_Before
    Public Event FB_PopulateDocument_After(ByVal Document As Document) Implements iFullViewer.FB_PopulateDocument_After
    Public Event FB_FillAnnotations_Before(ByVal Document As Document, ByRef Handled As Boolean) Implements iFullViewer.FB_FillAnnotations_Before
    Public Event FB_FillAnnotations_After(ByVal Document As Document) Implements iFullViewer.FB_FillAnnotations_After
    Public Event FB_SaveDocToTempFolder_Before(ByVal Document As Document, ByVal FilePath As String, ByRef Handled As Boolean) Implements iFullViewer.FB_SaveDocToTempFolder_Before
    Public Event FB_SaveDocToTempFolder_After(ByVal Document As Document, ByVal FilePath As String) Implements iFullViewer.FB_SaveDocToTempFolder_After
    Public Event FB_AnnotationBurnIn_Before(ByVal Document As Document, ByRef Handled As Boolean) Implements iFullViewer.FB_AnnotationBurnIn_Before
    Public Event FB_AnnotationBurnIn_After(ByVal Document As Document) Implements iFullViewer.FB_AnnotationBurnIn_After
    Public Event FB_GetBitMap_Before(ByVal Document As Document, ByVal WithAnnotations As Boolean) Implements iFullViewer.FB_GetBitMap_Before
    Public Event FB_GetBitMap_After(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap) Implements iFullViewer.FB_GetBitMap_After
    ''' <summary>
    ''' TempFolder is ByRef, so a subscriber can substitute the folder DocumentViewer1 uses.
    ''' </summary>
    Public Event FB_SetTempFolder_Before(ByRef TempFolder As String) Implements iFullViewer.FB_SetTempFolder_Before
    Public Event FB_LoadCustomSettings(ByVal ViewerSettingsPlugins As System.Collections.Generic.List(Of iViewerSettings)) Implements iFullViewer.FB_LoadCustomSettings

    Private Sub FB_SetToolbar_int(ByVal MainToolbar As System.Windows.Forms.ToolStrip)
        RaiseEvent FB_SetToolbar(MainToolbar)
    End Sub

    Private Sub FB_RunPlugin_Int(ByVal PluginID As Long, ByVal PluginType As FB.FBEnumerations.Plugins.PluginType, ByVal FileID As Long, ByVal DocumentID As Long, ByVal RoutedID As Long)
        RaiseEvent FB_RunPlugin(PluginID, PluginType, FileID, DocumentID, RoutedID)
    End Sub

    ''' <summary>
    ''' Paired with FB_ShowDocumentComplete_Int and FB_ShowDocumentError_Int, which re-enable the
    ''' file viewer.
    ''' </summary>
    Private Sub FB_ShowDocumentStart_Int()
        'Disable the FileViewer to prevent it from being used while another document loads
        FileViewer1.Enabled = False
        RaiseEvent FB_ShowDocumentStart()
    End Sub

    ''' <summary>
    ''' This and the error relay below are the only places in this class that re-enable FileViewer1,
    ''' so a document load that raises neither event leaves the file list disabled.
    ''' </summary>
    Private Sub FB_ShowDocumentComplete_Int()
        FileViewer1.Enabled = True
        RaiseEvent FB_ShowDocumentComplete()
    End Sub

    Private Sub FB_ShowDocumentError_Int(ByVal Ex As System.Exception)
        FileViewer1.Enabled = True
        RaiseEvent FB_ShowDocumentError(Ex)
    End Sub

    Private Sub FB_SaveDocument_Int(ByVal Document As Document, ByRef Cancel As Boolean)
        RaiseEvent FB_SaveDocument(Document, Cancel)
    End Sub

    Private Sub FB_StatusChanged_Int(ByVal StatusText As String)
        RaiseEvent FB_StatusChanged(StatusText)
    End Sub

    Private Sub FB_NextQueueItem_Int(ByVal FileID As Long, ByVal DocumentID As Long, ByRef Handled As Boolean)
        RaiseEvent FB_NextQueueItem(FileID, DocumentID, Handled)
    End Sub

    Private Sub FB_DocumentViewer_SetRights_Int(ByVal AppliedGroup As Group)
        RaiseEvent FB_DocumentViewer_SetRights(AppliedGroup)
    End Sub

    Private Sub FB_GetArchivePath_Int(ByRef ArchivePath As String)
        RaiseEvent FB_GetArchivePath(ArchivePath)
    End Sub

    Private Sub FB_PrintDocument_Int(ByRef Documents As DocumentCollection, ByRef PrintJobName As String, ByRef ShowDialog As Boolean, ByRef ShowPrintStatus As Boolean, ByRef Cancel As Boolean)
        RaiseEvent FB_PrintDocument(Documents, PrintJobName, ShowDialog, ShowPrintStatus, Cancel)
    End Sub

    Private Sub FB_DocumentClosing_Int(ByVal Document As Document)
        RaiseEvent FB_DocumentClosing(Document)
    End Sub

    ' Backup events from iDocumentViewer
    Private Sub FB_FillDividers_Before_Int(ByVal Project As Project, ByRef Handled As Boolean)
        RaiseEvent FB_FillDividers_Before(Project, Handled)
    End Sub

    Private Sub FB_FillDividers_After_Int(ByVal Project As Project)
        RaiseEvent FB_FillDividers_After(Project)
    End Sub

    Private Sub FB_PopulateDocument_Before_Int(ByVal Document As Document)
        RaiseEvent FB_PopulateDocument_Before(Document)
    End Sub

    Private Sub FB_PopulateDocument_After_Int(ByVal Document As Document)
        RaiseEvent FB_PopulateDocument_After(Document)
    End Sub

    Private Sub FB_FillAnnotations_Before_Int(ByVal Document As Document, ByRef Handled As Boolean)
        RaiseEvent FB_FillAnnotations_Before(Document, Handled)
    End Sub

    Private Sub FB_FillAnnotations_After_Int(ByVal Document As Document)
        RaiseEvent FB_FillAnnotations_After(Document)
    End Sub

    Private Sub FB_SaveDocToTempFolder_Before_Int(ByVal Document As Document, ByVal FilePath As String, ByRef Handled As Boolean)
        RaiseEvent FB_SaveDocToTempFolder_Before(Document, FilePath, Handled)
    End Sub

    Private Sub FB_SaveDocToTempFolder_After_Int(ByVal Document As Document, ByVal FilePath As String)
        RaiseEvent FB_SaveDocToTempFolder_After(Document, FilePath)
    End Sub

    Private Sub FB_AnnotationBurnIn_Before_Int(ByVal Document As Document, ByRef Handled As Boolean)
        RaiseEvent FB_AnnotationBurnIn_Before(Document, Handled)
    End Sub

    Private Sub FB_AnnotationBurnIn_After_Int(ByVal Document As Document)
        RaiseEvent FB_AnnotationBurnIn_After(Document)
    End Sub

    Private Sub FB_GetBitMap_Before_Int(ByVal Document As Document, ByVal WithAnnotations As Boolean)
        RaiseEvent FB_GetBitMap_Before(Document, WithAnnotations)
    End Sub

    Private Sub FB_GetBitMap_After_Int(ByVal Document As Document, ByVal bmp As System.Drawing.Bitmap)
        RaiseEvent FB_GetBitMap_After(Document, bmp)
    End Sub

    Private Sub FB_SetTempFolder_Before_Int(ByRef TempFolder As String)
        RaiseEvent FB_SetTempFolder_Before(TempFolder)
    End Sub

    Private Sub FB_LoadCustomSettings_Int(ByVal ViewerSettingsPlugins As System.Collections.Generic.List(Of iViewerSettings))
        RaiseEvent FB_LoadCustomSettings(ViewerSettingsPlugins)
    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' SetRelativeCurrentUICulture runs before InitializeComponent, so any culture it sets is
    ''' already in place while the designer code builds the child controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        FB.FBFunctions.SetRelativeCurrentUICulture()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Chooses both the layout and the loading path. True shows the file list pane and has the
    ''' timer load through FileViewer1. False collapses that pane and loads a single document
    ''' straight into DocumentViewer1. ParentKeyDown also reads it, and FullViewer_HandleDestroyed
    ''' forces it to False.
    ''' </summary>
    Private m_ShowFileViewer As Boolean = True

    ''' <summary>
    ''' Zero means no file filter, so ShowData fills every file of the project; any other value
    ''' narrows Project.Files.Filter to that one file.
    ''' </summary>
    Private m_FileID As Long = 0
    Public Property FileID() As Long Implements iFullViewer.FileID
        Get
            Return m_FileID
        End Get
        Set(ByVal Value As Long)
            m_FileID = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no document to open by ID. ShowData overwrites it with the ID of a document
    ''' passed in through Document, and the timer hands it to FileViewer1.
    ''' </summary>
    Private m_DocumentID As Long = 0
    Public Property DocumentID() As Long Implements iFullViewer.DocumentID
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            m_DocumentID = Value
        End Set
    End Property

    Public Property ShowFileViewer() As Boolean Implements iFullViewer.ShowFileViewer
        Get
            Return m_ShowFileViewer
        End Get
        Set(ByVal Value As Boolean)
            m_ShowFileViewer = Value
        End Set
    End Property

    ''' <summary>
    ''' No backing field: reads and writes go straight to FileViewer1, so the control must already
    ''' be initialised.
    ''' </summary>
    Public Overridable Property FileViewerType() As FB.FBEnumerations.FileViewerType Implements iFullViewer.FileViewerType
        Get
            Return FileViewer1.FileViewerType
        End Get
        Set(ByVal Value As FB.FBEnumerations.FileViewerType)
            FileViewer1.FileViewerType = Value
        End Set
    End Property

    ''' <summary>
    ''' Before ShowData this may hold a collection filled elsewhere, which gets merged into the
    ''' project. ShowData then points it at the project's own Files collection, and
    ''' DocumentViewer1_FB_NextQueueItem sets it to Nothing to force a fresh fill.
    ''' </summary>
    Private m_Files As FileCollection = Nothing
    Public Overridable Property Files() As FileCollection Implements iFullViewer.Files
        Get
            Return m_Files
        End Get
        Set(ByVal Value As FileCollection)
            m_Files = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only when ShowFileViewer is False. ShowData clones it into DocumentViewer1, records its
    ''' ID and then sets it to Nothing, so the Document property reads Nothing afterwards and later
    ''' reloads go by DocumentID.
    ''' </summary>
    Private m_Document As Document = Nothing
    Public Overridable Property Document() As Document Implements iFullViewer.Document
        Get
            Return m_Document
        End Get
        Set(ByVal Value As Document)
            m_Document = Value
        End Set
    End Property

    ''' <summary>
    ''' Supplied by the caller. ShowData adds clones of its entries to the project and leaves the
    ''' collection itself alone until FullViewer_Disposed clears it.
    ''' </summary>
    Private m_Fields As FieldCollection = Nothing
    Public Overridable Property Fields() As FieldCollection Implements iFullViewer.Fields
        Get
            Return m_Fields
        End Get
        Set(ByVal Value As FieldCollection)
            m_Fields = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The same object as FileViewer1, so ShowData's Me.FileViewer checks refer to the designer
    ''' control.
    ''' </summary>
    Public ReadOnly Property FileViewer() As iFileViewer Implements iFullViewer.FileViewer
        Get
            Return FileViewer1
        End Get
    End Property

    Public ReadOnly Property DocumentViewer() As iDocumentViewer Implements iFullViewer.DocumentViewer
        Get
            Return DocumentViewer1
        End Get
    End Property

#Region " Setup Functions "

#Region " Show"

    ''' <summary>
    ''' Returns True on every path that returns, including after each error message box, so the
    ''' result cannot tell success from failure. Only an exception escaping the outer Try, which is
    ''' rethrown unchanged, signals failure.
    ''' </summary>
    Public Overrides Function ShowData() As Boolean
        Try
            ' Called first so the relays are live before either child does any work; the guard
            ' inside makes the repeat calls from queue items and RefreshViewer no-ops.
            AddEventHandlers()

            LogPoint_Int("ShowData - Start")
            Dim Project As Project = Nothing

            ' Panel1 holds the file list, so collapsing it leaves only the document viewer; the
            ' split-screen toolbar button follows the same choice.
            If (m_ShowFileViewer = True) Then
                Me.SplitContainer1.Panel1Collapsed = False
                Me.DocumentViewer1.ShowToolbarSplitScreen = True
            Else
                Me.SplitContainer1.Panel1Collapsed = True
                Me.DocumentViewer1.ShowToolbarSplitScreen = False
            End If

            ' A business object left from an earlier call is reused; SetupConnection runs only
            ' while none exists.
            If (m_FBBusiness Is Nothing) Then
                LogPoint_Int("Setting up connection - Start")
                SetupConnection()
                LogPoint_Int("Setting up connection - End")
            End If

            LogPoint_Int("Setting up project - Start")
            ' A supplied project is added to the business object's Projects and used as is.
            ' Otherwise Project stays Nothing until it is looked up by m_ProjectID.
            If Not m_Project Is Nothing Then
                Project = m_Project
                m_FBBusiness.Projects.Add(Project)
            End If
            
            ' Fields are cloned into the project, except when the collection already belongs to
            ' it, since those fields were added before and copying them would duplicate them. A
            ' project not supplied is looked up here by m_ProjectID to receive them.
            If Not m_Fields Is Nothing Then
                If m_Fields.Count > 0 Then
                    If Project Is Nothing Then Project = m_FBBusiness.Projects.FindProject(m_ProjectID)
                    If m_Fields.Parent IsNot Project Then ' to avoid adding past prefilled fields as they are already added to library after call from search grid (to avoid duplicates)
                        For Each fld As Field In m_Fields
                            Project.Fields.Add(fld.Clone)
                        Next
                    End If

                End If
            End If

            SetupProject()
            LogPoint_Int("Setting up project - End")

            ' Everything that follows needs a logged-in business object. Without one, a message is
            ' shown and nothing is handed to the children or the timer.
            If m_FBBusiness.LoggedIn Then

                Try
                    ' Only a project found at this point has Fields.Fill called. A supplied
                    ' project, or one found earlier for m_Fields, keeps the fields it already has.
                    If Project Is Nothing Then
                        Project = m_FBBusiness.Projects.FindProject(m_ProjectID)
                        Project.Fields.Fill()
                    End If

                    Try
                        ' save system fields to reapply later
                        Dim systemFields As New List(Of Field)

                        ' Taken before any file work so the project's fields can be applied again
                        ' to whichever file collection the viewer ends up with.
                        For Each fld As Field In Project.Fields
                            systemFields.Add(fld)
                        Next

                        Dim sb As New Text.StringBuilder

                        ' Fills from the project when nothing was passed in or the passed
                        ' collection was never filled; a filled collection takes the merge branch
                        ' below.
                        If m_Files Is Nothing OrElse m_Files.Filled = False Then
                            sb.AppendLine("Filling File - Start")
                            Me.LogPoint_Int("Filling File - Start")

                            ' A zero FileID leaves the filter unset, so the fill loads every file
                            ' in the project.
                            If Not m_FileID = 0 Then
                                Project.Files.Filter.FileID = m_FileID
                            End If

                            sb.AppendLine("Filling File - Fill")

                            Project.Files.Fill()
                            sb.AppendLine("Filling File - Fill done")

                            ' Sorted only when the file viewer has a non-empty sort expression;
                            ' otherwise the fill order stays.
                            If Not Me.FileViewer Is Nothing AndAlso Not String.IsNullOrEmpty(Me.FileViewer.FileSortExpression) Then
                                Project.Files.Sort(Me.FileViewer.FileSortExpression)
                            End If

                            Me.LogPoint_Int("Filling File - End")
                            sb.AppendLine("Filling File - End")
                        Else
                            ' Need to sort the original file collection. The Files property uses the FIELDS associated to the file collection
                            ' to determine what to sort. If there are NO fields assigned to this collection, sorting cannot occur.

                            ' We can make the file collection look to the one that we lazy loaded (if we need to)
                            ' and assign the same fields, sort the fields and then remove them for other uses.

                            ' We COULD not do all this work, and assume the collection was pre-filled with 
                            ' the correct sort and everything is OK, however, I am not going to assume they
                            ' thought about this possibility

                            ' Moved this code here so that both from the sort grid and Filing it still have the correct sort to display
                            If Not Me.FileViewer Is Nothing AndAlso Not String.IsNullOrEmpty(Me.FileViewer.FileSortExpression) Then
                                ' Project fields are cloned in only when the collection has none.
                                ' A collection that already carries fields keeps them, and its
                                ' sort uses those.
                                If (m_Files.Fields.Count = 0) Then

                                    For Each fld As Field In systemFields
                                        m_Files.Fields.Add(fld.Clone)
                                    Next
                                End If

                                m_Files.Sort(Me.FileViewer.FileSortExpression)
                            End If

                            ' Files from another parent are cloned into the project but keep
                            ' sharing their original Documents collection. A collection already
                            ' owned by the project is used as it is, without copying.
                            If Not m_Files.Parent Is Project Then
                                For Each File As File In m_Files
                                    Dim newFile As File = DirectCast(File.Clone, File)
                                    newFile.Documents = File.Documents ' no need to reload documents again as it was calculated on search grid and added to prefilled documents collection
                                    Project.Files.Add(newFile)
                                Next
                            End If
                        End If

                        ' From here the file viewer and m_Files both refer to the project's Files,
                        ' and the collection passed in is no longer held by this control.
                        m_Files = Project.Files
                        Me.FileViewer1.Files = Project.Files

                        ' The field list is cleared and rebuilt from the snapshot, leaving one
                        ' clone per field number. For example, snapshot fields numbered 3, 7 and 7
                        ' end up as two fields, 3 and 7. Tag is cleared on each snapshot field
                        ' before it is cloned.
                        Me.FileViewer1.Files.Fields.Clear()

                        For Each sysField As Field In systemFields
                            sysField.Tag = Nothing
                            If FileViewer1.Files.Fields.FindField(sysField.Number) Is Nothing Then
                                FileViewer1.Files.Fields.Add(sysField.Clone)
                            End If
                        Next

                        If ShowFileViewer = False Then

                            If (m_Document IsNot Nothing) Then
                                ' The viewer gets a clone wired to FBBusiness rather than the
                                ' caller's object.
                                Dim newdoc As Document = DirectCast(m_Document.Clone, Document)

                                FBBusiness.WireObject(newdoc)

                                Me.DocumentViewer1.Document = newdoc
                                m_DocumentID = newdoc.ID
                                ' Set to Nothing so a later ShowData, such as one for a queue
                                ' item, opens the document by m_DocumentID instead of reusing this
                                ' object.
                                m_Document = Nothing

                            ElseIf (Not Me.m_DocumentID = 0) Then
                                ' Takes the first file, which relies on m_FileID having narrowed
                                ' the fill. A failure anywhere here, an empty result included,
                                ' shows a message and returns before the children are set up or
                                ' the timer starts.
                                Dim File As File = Project.Files.Item(0)

                                Try
                                    File.Documents.Filter.DocumentID = Me.m_DocumentID
                                    Me.LogPoint_Int("Filling Document - Start")
                                    File.Documents.Fill()
                                    Me.LogPoint_Int("Filling Document - End")
                                    ' The document filter is set to one ID, so the first item of
                                    ' the filled collection is that document.
                                    DocumentViewer1.Document = File.Documents.Item(0)
                                Catch ex As Exception
                                    MsgBox(My.Resources.Full_Viewer_String1, MsgBoxStyle.Critical, My.Resources.Full_Viewer_String2)
                                    Return True
                                End Try
                            End If
                        Else
                            ' This runs on every ShowData with the file list shown.
                            ' LoadSettingsPlugins inserts a ctlTreeView only when none is present,
                            ' so repeated handlers still add at most one.
                            AddHandler Me.DocumentViewer1.FB_LoadCustomSettings, AddressOf Me.LoadSettingsPlugins
                        End If
                    Catch ex As Exception
                        ' Covers failures after the project is known; the method still returns
                        ' True and skips the child setup and the timer.
                        MsgBox(My.Resources.Full_Viewer_String3 & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.Full_Viewer_String2)
                        Return True
                    End Try
                Catch ex As Exception
                    ' Catches failures finding the project or filling its fields, the steps that
                    ' sit outside the inner Try.
                    MsgBox(My.Resources.Full_Viewer_String4, MsgBoxStyle.Critical, My.Resources.Full_Viewer_String2)
                    Return True
                End Try
            Else
                MsgBox(My.Resources.Full_Viewer_String5, MsgBoxStyle.Critical, My.Resources.Full_Viewer_String6)
                Return True
            End If

            ' Runs in both layouts, so the file viewer gets the business object, project and
            ' credentials even while its pane is collapsed.
            Me.FileViewer1.FBBusiness = Me.FBBusiness
            Me.FileViewer1.Project = Project
            Me.FileViewer1.AppliedGroup = m_AppliedGroup
            ' With no group supplied, the project's own applied group is used.
            If Me.FileViewer1.AppliedGroup Is Nothing Then Me.FileViewer1.AppliedGroup = Project.AppliedGroup
            Me.FileViewer1.Files = m_Files

            Me.FileViewer1.FileID = m_FileID

            Me.FileViewer1.Connection = m_Connection
            Me.FileViewer1.UserName = m_UserName
            Me.FileViewer1.Password = m_Password
            Me.FileViewer1.SiteURL = m_SiteURL
            Me.FileViewer1.SessionID = m_SessionID

            ' Links the two viewers, so the document viewer can reach the file viewer directly.
            Me.DocumentViewer1.FileViewer = Me.FileViewer1

            ' The timer's Tick handler is attached in FullViewer_Load. The children's ShowData
            ' runs there, so this method returns before any files or document are displayed.
            Me.tmrShowData.Enabled = True
            Return True
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Makes sure a ctlTreeView is among the viewer's settings plugins, placed first. For example,
    ''' a list [A, B] without one becomes [ctlTreeView, A, B], and a list already holding one is
    ''' left unchanged.
    ''' </summary>
    Private Sub LoadSettingsPlugins(ByRef SettingsPlugins As System.Collections.ArrayList)
        Dim TreeViewFound = False
        For Each obj In SettingsPlugins
            ' Matches by the simple type name string, so any type named ctlTreeView counts,
            ' whatever its namespace.
            If obj.GetType.Name = "ctlTreeView" Then
                TreeViewFound = True
            End If
        Next

        If Not TreeViewFound Then SettingsPlugins.Insert(0, New ctlTreeView)

    End Sub

    ''' <summary>
    ''' Runs once per ShowData. The timer is switched off first, so it does not fire again until
    ''' ShowData enables it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            tmrShowData.Enabled = False
            If Not tmrShowData Is Nothing Then
                ' With the file list shown, loading goes through FileViewer1 and starts at
                ' m_DocumentID; otherwise DocumentViewer1 shows the document ShowData assigned.
                If (m_ShowFileViewer = True) Then
                    Me.FileViewer1.DocumentID = m_DocumentID
                    Me.FileViewer1.ShowData()
                Else
                    Me.DocumentViewer1.ShowData()
                End If

                ' The saved splitter width is restored only after the child has loaded.
                GetSettings()
                LogPoint_Int("ShowData - End")

            End If
        Catch Ex As Exception
            ' In certain cases the messagebox will kick in before the window is completely loaded- we'll ignore that error
            If Me.IsHandleCreated Then
                MessageBox.Show(My.Resources.Document_Viewer_String125)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After ShowData, m_Files is the project's own Files collection, so clearing it here also
    ''' empties Project.Files. Clearing m_Fields likewise empties the collection the caller
    ''' assigned.
    ''' </summary>
    Private Sub FullViewer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not m_KeyForm Is Nothing Then
            RemoveHandler m_KeyForm.KeyDown, AddressOf ParentKeyDown
            m_KeyForm = Nothing
        End If
        If Not m_Files Is Nothing Then
            m_Files.Clear()
            m_Files = Nothing
        End If

        If Not m_Fields Is Nothing Then
            m_Fields.Clear()
            m_Fields = Nothing
        End If

        m_Document = Nothing

        ' The child controls are set to Nothing before the timer is stopped and disposed.
        DocumentViewer1 = Nothing
        FileViewer1 = Nothing
        SplitContainer1 = Nothing

        Me.tmrShowData.Stop()
        Me.tmrShowData.Enabled = False
        Me.tmrShowData.Dispose()
        Me.tmrShowData = Nothing
    End Sub

    ' Retrieve user saved settings
    Private Sub GetSettings()
        Dim myFacadePanels As String = String.Empty
        Dim myFacadeWidth As String = String.Empty

        ' Restoring the width is opt-in: only a PanelsRemember value of "1" turns it on, and
        ' nothing in this class writes that value. A missing value reads as "0".
        myFacadePanels = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "PanelsRemember", "0"))

        If myFacadePanels = "1" Then
            myFacadeWidth = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "FileViewerWidth", "0"))
            If Not String.IsNullOrEmpty(myFacadeWidth) Then
                If Not myFacadeWidth = "0" Then
                    ' A stored "0" or empty width keeps the designer's splitter position; for
                    ' example, a stored 250 moves the splitter to 250.
                    SplitContainer1.SplitterDistance = CInt(myFacadeWidth)
                End If
            End If
        End If

    End Sub

    ' Save user settings
    Private Sub SaveSettings()
        ' The width is written whether or not PanelsRemember is set. SetValue stores the Integer
        ' as a DWORD, which GetSettings reads back through CStr.
        Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "FileViewerWidth", SplitContainer1.SplitterDistance)
    End Sub

    ''' <summary>
    ''' Saves the width while SplitContainer1 still exists, and detaches the Tick handler that
    ''' FullViewer_Load attached.
    ''' </summary>
    Private Sub FullViewer_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Save user settings before destroying control
        SaveSettings()

        ' Forcing False also turns off the file-list shortcuts in ParentKeyDown, and any later
        ' tick would go to DocumentViewer1.
        m_ShowFileViewer = False

        RemoveHandler Me.tmrShowData.Tick, AddressOf Timer1_Tick

    End Sub

    Private Sub FullViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.DocumentViewer1.Dock = DockStyle.Fill

        ' The Tick handler is attached here rather than through a Handles clause, so the timer
        ' does nothing until the control has loaded.
        AddHandler Me.tmrShowData.Tick, AddressOf Timer1_Tick
    End Sub

    ''' <summary>
    ''' Attached through Handles, unlike the other child events. The Tick value is ignored and the
    ''' message is logged without the "Full" prefix that LogPoint_Int adds.
    ''' </summary>
    Private Sub FileViewer1_Tick(ByVal Message As String, ByVal Tick As Integer) Handles FileViewer1.FB_LogEvent
        LogPoint(Message)
    End Sub

    ''' <summary>
    ''' Attached in AddEventHandlers; like FileViewer1_Tick, it logs the child's message unprefixed.
    ''' </summary>
    Private Sub DocumentViewer1_LogEvent(ByVal Message As String, ByVal Tick As Integer)
        LogPoint(Message)
    End Sub

    ''' <summary>
    ''' Keeps the file viewer's annotation setting matched to the document viewer's.
    ''' </summary>
    Private Sub DocumentViewer1_SetShowAnnotations(ByVal ShowAnnotations As Boolean)
        Me.FileViewer1.ShowAnnotations = ShowAnnotations
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the whole control for the next queue item. m_Files is set to Nothing so ShowData
    ''' refills from the project instead of merging the previous collection. Handled is then set
    ''' True whatever outer subscribers chose.
    ''' </summary>
    Private Sub DocumentViewer1_FB_NextQueueItem(ByVal FileID As Long, ByVal DocumentID As Long, ByRef Handled As Boolean)
        Me.m_Files = Nothing
        Me.FileID = FileID
        Me.DocumentID = DocumentID
        ShowData()
        Handled = True
    End Sub

    ''' <summary>
    ''' Set once and never reset, so AddEventHandlers attaches each handler only once for the life
    ''' of the control.
    ''' </summary>
    Private m_HandlersAdded As Boolean = False

    ''' <summary>
    ''' Joins the child viewers' events to the relays above, once (ShowData runs again on queue
    ''' items and refreshes).
    ''' </summary>
    Private Sub AddEventHandlers()
        If m_HandlersAdded Then Exit Sub
        m_HandlersAdded = True
        With FileViewer1
            AddHandler .FB_ShowFilesComplete, AddressOf FB_ShowFilesComplete_Int
            AddHandler .FB_DocSelected, AddressOf FB_DocSelected_Int
            AddHandler .FB_DocPrint, AddressOf FB_FileViewer_DocPrint_Int
            AddHandler .FB_DocShell, AddressOf FB_FileViewer_DocShell_Int
            AddHandler .FB_PageScanned_BMP, AddressOf FB_FileViewer_PageScanned_BMP_Int
            AddHandler .FB_PageScanned, AddressOf FB_FileViewer_PageScanned_Int
            AddHandler .FB_PageImported, AddressOf FB_FileViewer_Imported_Int
            AddHandler .FB_SetMenus, AddressOf FB_SetMenus_Int
            AddHandler .FB_SetRights, AddressOf FB_FileViewer_SetRights_Int
            AddHandler .FB_Fields_Before, AddressOf FB_Fields_Before_Int
            AddHandler .FB_Fields_After, AddressOf FB_Fields_After_Int
            AddHandler .FB_SetFileVisualValue, AddressOf FB_SetFileVisualValue_Int
            AddHandler .FB_GetSelectedDocuments_Before, AddressOf FB_GetSelectedDocuments_Before_Int
            AddHandler .FB_GetSelectedDocuments_After, AddressOf FB_GetSelectedDocuments_After_Int
            AddHandler .FB_CheckLockingRights, AddressOf FB_FileViewer_CheckLockingRights_Int
        End With
        With DocumentViewer1
            AddHandler .FB_SetToolbar, AddressOf FB_SetToolbar_int
            AddHandler .FB_RunPlugin, AddressOf FB_RunPlugin_Int
            AddHandler .FB_ShowDocumentStart, AddressOf FB_ShowDocumentStart_Int
            AddHandler .FB_ShowDocumentComplete, AddressOf FB_ShowDocumentComplete_Int
            AddHandler .FB_ShowDocumentError, AddressOf FB_ShowDocumentError_Int
            AddHandler .FB_SaveDocument, AddressOf FB_SaveDocument_Int
            AddHandler .FB_StatusChanged, AddressOf FB_StatusChanged_Int
            AddHandler .FB_NextQueueItem, AddressOf FB_NextQueueItem_Int
            ' A second handler on the same event. Handlers run in the order they were added, so
            ' the outward relay above fires before the reload.
            AddHandler .FB_NextQueueItem, AddressOf DocumentViewer1_FB_NextQueueItem
            AddHandler .FB_SetRights, AddressOf FB_DocumentViewer_SetRights_Int
            AddHandler .FB_GetArchivePath, AddressOf FB_GetArchivePath_Int
            AddHandler .FB_PrintDocument, AddressOf FB_PrintDocument_Int
            AddHandler .FB_DocumentClosing, AddressOf FB_DocumentClosing_Int
            AddHandler .FB_DocView_FillDividers_Before, AddressOf FB_FillDividers_Before_Int
            AddHandler .FB_DocView_FillDividers_After, AddressOf FB_FillDividers_After_Int
            AddHandler .FB_DocView_PopulateDocument_Before, AddressOf FB_PopulateDocument_Before_Int
            AddHandler .FB_DocView_PopulateDocument_After, AddressOf FB_PopulateDocument_After_Int
            AddHandler .FB_DocView_FillAnnotations_Before, AddressOf FB_FillAnnotations_Before_Int
            AddHandler .FB_DocView_FillAnnotations_After, AddressOf FB_FillAnnotations_After_Int
            AddHandler .FB_DocView_SaveDocToTempFolder_Before, AddressOf FB_SaveDocToTempFolder_Before_Int
            AddHandler .FB_DocView_SaveDocToTempFolder_After, AddressOf FB_SaveDocToTempFolder_After_Int
            AddHandler .FB_DocView_AnnotationBurnIn_Before, AddressOf FB_AnnotationBurnIn_Before_Int
            AddHandler .FB_DocView_AnnotationBurnIn_After, AddressOf FB_AnnotationBurnIn_After_Int
            AddHandler .FB_DocView_GetBitMap_Before, AddressOf FB_GetBitMap_Before_Int
            AddHandler .FB_DocView_GetBitMap_After, AddressOf FB_GetBitMap_After_Int
            AddHandler .FB_DocView_SetTempFolder_Before, AddressOf FB_SetTempFolder_Before_Int
            AddHandler .FB_LogEvent, AddressOf DocumentViewer1_LogEvent
            AddHandler .FB_SetShowAnnotations, AddressOf DocumentViewer1_SetShowAnnotations
            ' Both viewers share one locking check.
            AddHandler .FB_CheckLockingRights, AddressOf FB_FileViewer_CheckLockingRights_Int
        End With
    End Sub

    ''' <summary>
    ''' Prefixes this control's log lines with "Full" and a tab, so they can be told apart from the
    ''' children's messages, which are logged unprefixed.
    ''' </summary>
    Private Sub LogPoint_Int(ByVal Message As String)
        LogPoint("Full" & vbTab & Message)
    End Sub

    ''' <summary>
    ''' Rebuilds the file list from the IDs currently in the tree. It only acts when the display
    ''' container is a TreeView with children under its first root node. Every failure is swallowed,
    ''' leaving the viewer as it was at the point of failure.
    ''' </summary>
    Private Sub RefreshViewer()
        Try
            Dim Files As New ArrayList
            Dim TreeView As New TreeView

            If TypeOf (Me.FileViewer.DisplayContainer) Is TreeView Then
                TreeView = DirectCast(Me.FileViewer.DisplayContainer, Windows.Forms.TreeView)

                If TreeView.Nodes.Item(0).Nodes.Count > 0 Then
                    Dim currentFile As New File
                    ' Each child node's Tag must be a File. After the loop currentFile is the last
                    ' node's file, and its ProjectID picks the project used for the fill.
                    For Each node As TreeNode In TreeView.Nodes.Item(0).Nodes
                        currentFile = DirectCast(node.Tag, File)
                        Files.Add(currentFile.FileID)
                    Next

                    Dim Project As Project = CType(Me.FileViewer.FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, currentFile.ProjectID), Project)
                    Me.FileViewer.FBBusiness.WireObject(Project)

                    ' MultiIDs limits the fill to the collected file IDs; for example, nodes for
                    ' files 12, 5 and 9 load just those three.
                    Project.Files.Filter.MultiIDs = Files
                    Project.Files.Fill()

                    ' The viewer's collection is emptied and refilled in place, then sorted by
                    ' ascending FileID before ShowData runs again.
                    Me.FileViewer.Files.Clear()

                    For Each fil As File In Project.Files
                        Me.FileViewer.Files.Add(fil)
                    Next

                    Me.FileViewer.Files.Sort("FileID asc")
                    ShowData()
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Keyboard Shortcuts "

    ''' <summary>
    ''' The form whose KeyDown is currently hooked, kept so the handler can be removed when the
    ''' parent changes or the control is disposed.
    ''' </summary>
    Private m_KeyForm As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' Moves the keyboard hook to the new parent form. The old form is always unhooked first, so a
    ''' form never keeps a stale handler.
    ''' </summary>
    Private Sub FullViewer_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If Not m_KeyForm Is Nothing Then
            RemoveHandler m_KeyForm.KeyDown, AddressOf ParentKeyDown
            m_KeyForm = Nothing
        End If
        If Not Me.Parent Is Nothing Then
            ' A parent that is not inside a form leaves ParentForm as Nothing; the resulting
            ' exception is swallowed and no form is hooked.
            Try
                ' KeyPreview makes the form receive key events before the focused control, so
                ' these shortcuts work wherever focus is.
                Me.ParentForm.KeyPreview = True
                AddHandler Me.ParentForm.KeyDown, AddressOf ParentKeyDown
                m_KeyForm = Me.ParentForm
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Subscribers to FB_KeyDown see every key first. Setting e.Handled to True suppresses the
    ''' built-in shortcuts below.
    ''' </summary>
    Private Sub ParentKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        RaiseEvent FB_KeyDown(e)

        If (Not e.Handled) Then
            ' PAGE UP/PAGE DOWN
            If (ShowFileViewer = True) Then
                ' Page keys, F6 and F12 act only while the file list is shown and only on the file
                ' viewer.
                If (Not FileViewer1 Is Nothing) Then
                    If (e.KeyCode = Keys.PageDown) Then
                        FileViewer1.GotoNextPage()
                    ElseIf (e.KeyCode = Keys.PageUp) Then
                        FileViewer1.GotoPreviousPage()

                        ' F6 to print the file.
                    ElseIf (e.KeyCode = Keys.F6 And e.Shift = False And e.Control = False And e.Alt = False) Then
                        ' F6 and F12 fire only with no Shift, Ctrl or Alt held; Page Up and Page
                        ' Down ignore modifiers.
                        FileViewer1.Print()

                        ' F12 to allow/disallow multiselect mode.
                    ElseIf (e.KeyCode = Keys.F12 And e.Shift = False And e.Control = False And e.Alt = False) Then
                        FileViewer1.MultiSelect = Not FileViewer1.MultiSelect

                    End If
                End If
            End If

            If (e.KeyCode = Keys.F4 And e.Alt = True) Then

            End If

        End If
    End Sub

#End Region

End Class
End Namespace
