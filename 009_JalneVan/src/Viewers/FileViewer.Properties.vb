' Holds the file viewer's state and runs its main data flow. Flags and panel layout come from the
' current user's registry under the viewer's key. ShowData needs SetupConnection and SetupProject
' to succeed before it uses m_Project. It then settles m_Files, m_File and m_FileID against each
' other, copies that state and the settings into m_FileViewerPanel, and asks the panel to render.
' AddFiles and AddFile use the m_Project and m_Files that ShowData left behind. They add to that
' shared collection and re-render through the same panel, while selection callbacks keep m_File,
' m_FileID and m_Document current.
Imports JalneVan.Script
Imports System.Threading
Imports System.Runtime.InteropServices
Imports JalneVan.GlobalLib
Imports Microsoft.Exchange.WebServices.Data
Imports System.IO.Packaging
Imports Aspose.Email.Mapi
Imports log4net
Imports System.IO

Namespace Viewers

    Partial Public Class FileViewer
        Inherits BaseViewer
        Implements Interfaces.Viewers.iFileViewer

#Region " Connection Information "

        ''' <summary>
        ''' Everything visible goes through this panel. Separator, Divider and DisplayContainer read
        ''' straight from it, so they raise NullReferenceException if the panel has not been
        ''' assigned.
        ''' </summary>
        Private WithEvents m_FileViewerPanel As Interfaces.Viewers.iFileViewerPanel

#End Region

        ''' <summary>
        ''' Only a cache of the last read; DisableConfirmationPrompt reads the registry again on
        ''' every access.
        ''' </summary>
        Private m_DisableConfirmationPrompt As Boolean = False

#Region " Viewer Properties "

        Public FileDetailEditableFields As Collection = New Collection()

        Public ReadOnly Property DisableConfirmationPrompt() As Boolean
            Get
                Try
                    ' Registry.GetValue returns the "0" default when the value is missing under an
                    ' existing key, and Nothing when the key itself is missing. Nothing does not
                    ' equal "1", so it reads as False. Only the exact string "1" turns the flag
                    ' on, so "true" or "01" count as off.
                    Dim sKey As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableConfirmationPrompt", "0"))
                    If sKey = "1" Then
                        m_DisableConfirmationPrompt = True
                    Else
                        m_DisableConfirmationPrompt = False
                    End If
                Catch ex As Exception
                    ' Any registry failure, such as a security or IO exception, is treated as
                    ' prompts enabled.
                    m_DisableConfirmationPrompt = False
                End Try
                Return m_DisableConfirmationPrompt
            End Get
        End Property

#Region "File Properties"

        Protected m_Files As FileCollection = Nothing
        Public Overridable Property Files() As FileCollection Implements Interfaces.Viewers.iFileViewer.Files
            Get
                Return m_Files
            End Get
            Set(ByVal Value As FileCollection)
                m_Files = Value
            End Set
        End Property

        Private m_File As File = Nothing
        ''' <summary>
        ''' Setting a file also makes sure it is in Files, creating the collection on first use. The
        ''' check is by ID, so a second object with an ID already in the collection is not added.
        ''' Setting Nothing leaves Files unchanged, and FileID is never updated here.
        ''' </summary>
        Public Overridable Property File() As File Implements Interfaces.Viewers.iFileViewer.File
            Get
                Return m_File
            End Get
            Set(ByVal Value As File)
                m_File = Value
                If m_File IsNot Nothing Then
                    If m_Files Is Nothing Then
                        m_Files = New FileCollection()
                    End If
                    If m_Files.FindFile(m_File.ID) Is Nothing Then
                        m_Files.Add(m_File)
                    End If
                End If
            End Set
        End Property

        Protected m_FileID As Long = 0
        ''' <summary>
        ''' Kept separately from File. ShowData reconciles the two, preferring this ID when it is
        ''' non-zero.
        ''' </summary>
        Public Overridable Property FileID() As Long Implements Interfaces.Viewers.iFileViewer.FileID
            Get
                Return m_FileID
            End Get
            Set(ByVal value As Long)
                m_FileID = value
            End Set
        End Property

#End Region

#Region "Document Properties"

        Protected m_DocumentID As Long = 0
        Public Overridable Property DocumentID() As Long Implements Interfaces.Viewers.iFileViewer.DocumentID
            Get
                Return m_DocumentID
            End Get
            Set(ByVal Value As Long)
                m_DocumentID = Value
            End Set
        End Property

        Protected m_RevDocumentID As Long = 0
        Public Overridable Property RevDocumentID() As Long Implements Interfaces.Viewers.iFileViewer.RevDocumentID
            Get
                Return m_RevDocumentID
            End Get
            Set(ByVal Value As Long)
                m_RevDocumentID = Value
            End Set
        End Property

        ''' <summary>
        ''' These three hold the raw registry strings read by GetSettings and are not turned into
        ''' Booleans. They stay empty until GetSettings runs and are Nothing if the registry key is
        ''' missing.
        ''' </summary>
        Protected m_EmailToPDF As String = String.Empty
        Protected m_ExportToPDF As String = String.Empty
        Protected m_ScanToPDF As String = String.Empty

#End Region

#Region " Other Properties "

        ''' <summary>
        ''' Defaults to TreeView. The second constructor overrides it before the designer code runs.
        ''' </summary>
        Protected m_FileViewerType As FBEnumerations.FileViewerType = FBEnumerations.FileViewerType.TreeView
        Public Overridable Property FileViewerType() As FBEnumerations.FileViewerType Implements Interfaces.Viewers.iFileViewer.FileViewerType
            Get
                Return m_FileViewerType
            End Get
            Set(ByVal Value As FBEnumerations.FileViewerType)
                m_FileViewerType = Value
            End Set
        End Property

        Protected m_Documents As New DocumentCollection()
        Dim m_subDividerIdFromScan As Integer = 0

#End Region

#Region " Menu Properties "

        Protected m_MultiSelect As Boolean = False
        ''' <summary>
        ''' Value indicating whether to enable MultiSelect in Tree View
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property MultiSelect() As Boolean Implements Interfaces.Viewers.iFileViewer.MultiSelect
            Get
                Return m_MultiSelect
            End Get
            Set(ByVal Value As Boolean)
                ' The value is stored before notifying, so the getter reports the requested state
                ' even if MultiSelectChange_Int throws. Its exception is discarded.
                m_MultiSelect = Value
                Try
                    MultiSelectChange_Int(m_MultiSelect)
                Catch ex As Exception

                End Try
            End Set
        End Property

#End Region

#Region " Panel Properties "

        ''' <summary>
        ''' The Show* setters in this region only store the flag and do nothing else here, so any
        ''' change takes effect only when code that reads the flag runs.
        ''' </summary>
        Protected m_ShowNotes As Boolean = True
        ''' <summary>
        ''' Gets or Sets whether or not the Notes should be shown
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ShowNotes() As Boolean Implements Interfaces.Viewers.iFileViewer.ShowNotes
            Get
                Return m_ShowNotes
            End Get
            Set(ByVal Value As Boolean)
                m_ShowNotes = Value
            End Set
        End Property

        Protected m_ShowDetails As Boolean = True
        ''' <summary>
        ''' Gets or Sets whether or not the Details section should be shown
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ShowDetails() As Boolean Implements Interfaces.Viewers.iFileViewer.ShowDetails
            Get
                Return m_ShowDetails
            End Get
            Set(ByVal Value As Boolean)
                m_ShowDetails = Value
            End Set
        End Property

        Protected m_ShowInputs As Boolean = True
        ''' <summary>
        ''' Gets or Sets whether or not the Inputs should be shown
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ShowInputs() As Boolean Implements Interfaces.Viewers.iFileViewer.ShowInputs
            Get
                Return m_ShowInputs
            End Get
            Set(ByVal Value As Boolean)
                m_ShowInputs = Value
            End Set
        End Property

        Protected m_ShowOutputs As Boolean = True
        ''' <summary>
        ''' Gets or Sets whether or not the Ouputs should be shown
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ShowOutputs() As Boolean Implements Interfaces.Viewers.iFileViewer.ShowOutputs
            Get
                Return m_ShowOutputs
            End Get
            Set(ByVal Value As Boolean)
                m_ShowOutputs = Value
            End Set
        End Property

        Protected m_ShowWorkflow As Boolean = True
        ''' <summary>
        ''' Gets or Sets whether or not the Workflow Section should be shown
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ShowWorkflow() As Boolean Implements Interfaces.Viewers.iFileViewer.ShowWorkflow
            Get
                Return m_ShowWorkflow
            End Get
            Set(ByVal Value As Boolean)
                m_ShowWorkflow = Value
            End Set
        End Property

#End Region

#Region " ShowData Properties "

        ''' <summary>
        ''' These flags keep the defaults below until GetSettings overwrites them. ShowData then
        ''' copies several of them into the panel.
        ''' </summary>
        Protected m_ReplaceDoc As Boolean = False
        Protected m_DownloadAllPages As Boolean = False
        Protected m_AutoExpandFile As Boolean = False
        Protected m_AutoExpandAll As Boolean = False
        Protected m_ShowAllSepDiv As Boolean = False
        Protected m_ShowFirstDoc As Boolean = True
        Protected m_PreserveDocName As Boolean = False
        Protected m_Barcodes As Boolean = False
        Protected m_PanelsRemember As Boolean = False
        ''' <summary>
        ''' ArrayList of Document ID's to retrieve Text for
        ''' </summary>
        ''' <remarks></remarks>
        Protected m_FullTextDocumentIDs As New ArrayList()
        ''' <summary>
        ''' ShowData hands this list to the panel. A different list assigned later reaches the panel
        ''' only on the next ShowData.
        ''' </summary>
        Public Property FullTextDocumentIDs() As ArrayList Implements Interfaces.Viewers.iFileViewer.FullTextDocumentIDs
            Get
                Return m_FullTextDocumentIDs
            End Get
            Set(ByVal Value As ArrayList)
                m_FullTextDocumentIDs = Value
            End Set
        End Property

        Protected m_DetectDocIDBarcode As Boolean = False

        Protected m_ConvertCOLDToTIFF As Boolean = False

        ''' <summary>
        ''' Passed to the panel in ShowData, so a filter set afterwards applies only on the next
        ''' ShowData.
        ''' </summary>
        Public Property FileFilter() As Filter.FileFilter Implements Interfaces.Viewers.iFileViewer.FileFilter
            Get
                Return m_FileFilter
            End Get

            Set(ByVal Value As Filter.FileFilter)
                m_FileFilter = Value
            End Set
        End Property

        Public Property FileSortExpression() As String Implements Interfaces.Viewers.iFileViewer.FileSortExpression
            Get
                Return m_FileSortExpression
            End Get
            Set(ByVal Value As String)
                m_FileSortExpression = Value
            End Set
        End Property

#End Region

#Region " ToolBar Properties "

        ''' <summary>
        ''' Exposes the designer's bottom tool strip so callers can add or change buttons.
        ''' </summary>
        Public ReadOnly Property BottomButtons() As ToolStrip Implements Interfaces.Viewers.iFileViewer.BottomButtons
            Get
                Return BottomToolStrip
            End Get
        End Property

        Public ReadOnly Property DisplayContainer() As Object Implements Interfaces.Viewers.iFileViewer.DisplayContainer
            Get
                Return m_FileViewerPanel.DisplayContainer
            End Get
        End Property

        Protected m_Separator As String = String.Empty
        Public ReadOnly Property Separator() As String Implements Interfaces.Viewers.iFileViewer.Separator
            Get
                ' Returns the panel's current value, not m_Separator; the same holds for Divider
                ' and m_Divider.
                Return m_FileViewerPanel.Separator
            End Get
        End Property

        Protected m_Divider As String = String.Empty
        Public ReadOnly Property Divider() As String Implements Interfaces.Viewers.iFileViewer.Divider
            Get
                Return m_FileViewerPanel.Divider
            End Get
        End Property

        Protected m_Document As Document = Nothing
        ''' <summary>
        ''' Read-only to callers; DocSelected is what changes it.
        ''' </summary>
        Public ReadOnly Property Document() As Document Implements Interfaces.Viewers.iFileViewer.Document
            Get
                Return m_Document
            End Get
        End Property

        Protected m_SubDivider As SubDivider = Nothing

        Protected m_ShowAnnotations As Boolean = True         ' Flag set if Annotations to show page is enabled
        Friend WriteOnly Property ShowAnnotations() As Boolean
            Set(ByVal Value As Boolean)
                m_ShowAnnotations = Value
            End Set
        End Property

        Private m_DoubleEntryFails As Boolean = False
#End Region

#End Region

        ''' <summary>
        ''' Handles the FileSelected Event
        ''' </summary>
        ''' <param name="File"></param>
        ''' <remarks></remarks>
        Friend Sub FileSelected(ByVal File As File) Implements Interfaces.Viewers.iFileViewer.FileSelected
            ' The fields are assigned directly, bypassing the File setter, so the file is not
            ' added to m_Files here. File must not be Nothing because its ID is read.
            m_File = File
            m_FileID = File.ID
            ' The False is an argument to SetCurrentFileInfo, which receives the file just stored.
            SetCurrentFileInfo(m_File, False)

            Try
                ' Each project-link combo in FlowLayoutPanel1 is refilled for the new file under a
                ' wait cursor. An exception stops the loop at that combo and is discarded, and
                ' Finally restores the cursor either way.
                Cursor = Cursors.WaitCursor
                For Each Control As Control In Me.FlowLayoutPanel1.Controls
                    If TypeOf Control Is ProjectLinkComboBox.CustomComboBox Then
                        FillProjectLinkCombo(Control, m_File)
                    End If
                Next
            Catch ex As Exception

            Finally
                Cursor = Cursors.Default
            End Try

            SetFocus = False

        End Sub

        Private m_LastDocumentID As Long = 0

        ''' <summary>
        ''' Handles the DocSelected Event
        ''' </summary>
        ''' <param name="Document"></param>
        ''' <remarks></remarks>
        Friend Sub DocSelected(ByVal Document As Document, ByVal Reload As Boolean) Implements Interfaces.Viewers.iFileViewer.DocSelected
            ' The document is stored before the event, so handlers that read the Document property
            ' already see the new one. UpdatePageMenu runs after all handlers return.
            m_Document = Document

            RaiseEvent FB_DocSelected(Document, Reload)
            UpdatePageMenu()
        End Sub

        ''' <summary>
        ''' Handles the Document ShowComplete Event.
        ''' </summary>
        ''' <param name="Document"></param>
        ''' <remarks></remarks>
        Friend Sub DocShowComplete(ByVal Document As Document) Implements Interfaces.Viewers.iFileViewer.DocShowComplete
            SetTextFocus()
        End Sub

        Friend Sub DocPrint(ByVal ShowDialog As Boolean) Implements Interfaces.Viewers.iFileViewer.DocPrint
            ' Raised with two empty strings and a final True. Only ShowDialog comes from the
            ' caller.
            RaiseEvent FB_DocPrint(String.Empty, _
                                   String.Empty, _
                                   ShowDialog, _
                                   True)
        End Sub

        Public Sub New()
            ' The UI culture is set before InitializeComponent, so localized designer resources
            ' load in that culture.
            FBFunctions.SetRelativeCurrentUICulture()
            InitializeComponent()
        End Sub

        Public Sub New(ByVal FileViewerType As FBEnumerations.FileViewerType)

            FBFunctions.SetRelativeCurrentUICulture()
            ' The type is stored before InitializeComponent, so anything that runs during
            ' initialization sees the requested type and not the TreeView default.
            m_FileViewerType = FileViewerType

            InitializeComponent()
        End Sub

        Private m_downloadedFiles As HashSet(Of Long) = New HashSet(Of Long)


        ''' <summary>
        ''' Each flag is read as a string, and an empty or missing value is replaced by the flag's
        ''' default. Only "1" means True. For example, with no File-AutoExpandFile value, GetValue
        ''' returns "0" and the flag is False. With the whole key missing, GetValue returns Nothing,
        ''' IsNullOrEmpty swaps in "0", and the result is again False.
        ''' </summary>
        Private Sub GetSettings()
            Dim sKey As String = String.Empty
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-DownloadAllPages", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_DownloadAllPages = True
            Else
                m_DownloadAllPages = False
            End If
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-AutoExpandFile", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_AutoExpandFile = True
            Else
                m_AutoExpandFile = False
            End If
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-AutoExpandAll", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_AutoExpandAll = True
            Else
                m_AutoExpandAll = False
            End If
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-ShowAllSepDiv", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_ShowAllSepDiv = True
            Else
                m_ShowAllSepDiv = False
            End If
            ' ShowFirstDoc defaults to on ("1"), unlike the flags above it.
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-ShowFirstDoc", "1"))
            If String.IsNullOrEmpty(sKey) Then sKey = "1"
            If sKey = "1" Then
                m_ShowFirstDoc = True
            Else
                m_ShowFirstDoc = False
            End If
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PreserveDocName", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_PreserveDocName = True
            Else
                m_PreserveDocName = False
            End If
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-Barcodes", "0"))
            If String.IsNullOrEmpty(sKey) Then sKey = "0"
            If sKey = "1" Then
                m_Barcodes = True
            Else
                m_Barcodes = False
            End If
            m_ConvertCOLDToTIFF = False
            ' COLD-to-TIFF conversion also defaults to on.
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ConvertCOLDToTIFF", "1"))
            If String.IsNullOrEmpty(sKey) Then sKey = "1"
            If sKey = "1" Then
                m_ConvertCOLDToTIFF = True
            Else
                m_ConvertCOLDToTIFF = False
            End If


            ' There is no empty check here, but Nothing or "" is never "1", so the result matches
            ' the other flags.
            sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "PanelsRemember", "0"))
            If sKey = "1" Then
                m_PanelsRemember = True
            Else
                m_PanelsRemember = False
            End If
            ' Stored as raw strings for use elsewhere; "0" is the default when the value is
            ' missing under an existing key.
            m_EmailToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFEmail", "0"))
            m_ExportToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFExport", "0"))
            m_ScanToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFScan", "0"))


            ' Panel visibility and splitter heights are restored only when PanelsRemember is "1".
            ' A height of "0" or empty keeps the designer's splitter distance. A non-numeric value
            ' makes CInt throw, and nothing in this method catches that.
            If m_PanelsRemember Then
                sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsShowNotes", "0"))
                If sKey = "1" Then
                    btnPanelNotes.Checked = True
                Else
                    btnPanelNotes.Checked = False
                End If
                sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsShowEdit", "0"))
                If sKey = "1" Then
                    btnPanelEdit.Checked = True
                Else
                    btnPanelEdit.Checked = False
                End If
                sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsDetailHeight", "0"))
                If Not String.IsNullOrEmpty(sKey) AndAlso sKey <> "0" Then SplitContainer1.SplitterDistance = CInt(sKey)
                sKey = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsNotesHeight", "0"))
                If Not String.IsNullOrEmpty(sKey) AndAlso sKey <> "0" Then SplitContainer2.SplitterDistance = CInt(sKey)
            End If

            Me.CheckViewerLogging()
        End Sub

        Private Sub SaveSettings()
            ' The panel state is written whether or not PanelsRemember is on, so it is ready if
            ' the option is turned on later. IIf gives "1" or "0" as strings, which GetSettings
            ' compares with "1".
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsShowNotes", IIf(btnPanelNotes.Checked, "1", "0"))
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsShowEdit", IIf(btnPanelEdit.Checked, "1", "0"))
            ' Splitter distances are written as integers. GetValue returns them as Integer and
            ' CStr turns them back into text, so 250 round-trips as "250" and then as 250 through
            ' CInt.
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsDetailHeight", SplitContainer1.SplitterDistance)
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "File-PanelsNotesHeight", SplitContainer2.SplitterDistance)

        End Sub

        ''' <summary>
        ''' Returns False, after showing a message, when the connection or project cannot be set up,
        ''' whether that is a False result or an exception. Otherwise it resolves the file state,
        ''' fills the panel, applies rights and menus, starts the timers and returns True.
        ''' </summary>
        Public Overrides Function ShowData() As Boolean

            LogPoint_Int("ShowData - Start")
            InitViewer()
            ShowStatus(My.Resources.File_Viewer_String1)
            Try
                If Not SetupConnection() Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.File_Viewer_String2)
                    Return False
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Return False
            End Try
            Try
                If Not SetupProject() Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.File_Viewer_String3)
                    Return False
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Return False
            End Try

            ShowStatus(My.Resources.File_Viewer_String4)

            ' Either no collection was supplied, so the single file to show must be resolved, or a
            ' collection was supplied and the current file is chosen from it.
            If m_Files Is Nothing Then
                If m_File Is Nothing Then
                    If m_FileID <> 0 Then
                        LogPoint_Int("Finding File - Start")
                        Dim tmpFiles As FileCollection

                        ' tmpFiles is the project's own collection, so the FileID filter and the
                        ' fill stay on m_Project.Files until it is cleared below. For example,
                        ' with m_FileID = 42 and a fill that finds one row, that row becomes
                        ' m_File. With zero rows, the error is reported and the empty placeholder
                        ' below is used.
                        tmpFiles = m_Project.Files
                        tmpFiles.Filter.FileID = m_FileID
                        tmpFiles.Fill()
                        If tmpFiles.Count > 0 Then
                            m_File = tmpFiles(0)
                        Else
                            FBFunctions.HandleError(String.Format(My.Resources.File_Viewer_String5, m_FileID.ToString()))
                        End If
                        tmpFiles = Nothing
                        LogPoint_Int("Finding File - End")
                    End If
                End If
                ' A blank File stands in when nothing was found or given, so the panel always
                ' receives a one-item collection in this branch.
                If m_File Is Nothing Then m_File = New File()
                ' The project's files are replaced by exactly this one file, which also drops the
                ' filtered results loaded above.
                m_Project.Files.Clear()
                m_Project.Files.Add(m_File)
                m_Files = m_Project.Files
            Else
                ' The supplied collection becomes the project's, so later project-level actions
                ' work on the same objects the viewer shows.
                m_Project.Files = m_Files
                m_Project.WireCollection(m_Files)
                ' FileID wins when set. Otherwise the File's ID is used. If FindFile finds
                ' nothing, m_File becomes Nothing and is replaced by the first file a few lines
                ' below.
                If m_FileID = 0 AndAlso m_File IsNot Nothing Then m_FileID = m_File.ID
                m_File = m_Files.FindFile(m_FileID)
            End If

            ShowStatus(String.Empty)
            If m_Files Is Nothing Then
                FBFunctions.HandleError(My.Resources.File_Viewer_String6)
            End If
            ' With three files and m_FileID = 0, the ID comes from the first file; a non-zero ID
            ' is kept even if it was not found.
            If m_Files.Count > 0 AndAlso m_FileID = 0 Then m_FileID = m_Files(0).FileID
            If m_Files.Count > 0 AndAlso m_File Is Nothing Then m_File = m_Files(0)

            ' The panel is cleared and then given all state before its own ShowData. ShowData must
            ' come last, or the panel would render with old values.
            m_FileViewerPanel.ClearData()
            m_FileViewerPanel.AppliedGroup = m_AppliedGroup
            m_FileViewerPanel.Project = m_Project
            m_FileViewerPanel.Files = m_Files
            m_FileViewerPanel.FileID = m_FileID
            m_FileViewerPanel.DocumentID = m_DocumentID
            m_FileViewerPanel.ExpandFilesOnShowData = m_AutoExpandFile
            m_FileViewerPanel.ExpandAllOnShowData = m_AutoExpandAll
            m_FileViewerPanel.ShowAllSepDiv = m_ShowAllSepDiv
            m_FileViewerPanel.ShowFirstDoc = m_ShowFirstDoc
            m_FileViewerPanel.FullTextDocumentIDs = m_FullTextDocumentIDs
            m_FileViewerPanel.FileFilter = m_FileFilter
            m_FileViewerPanel.ShowData()
            SetRights()
            SetMenus()

            ToolStripInput.Enabled = True
            If tmrShowData IsNot Nothing Then tmrShowData.Start()

            ' If ReIndex file exists already delete.
            Try
                ' Any existing reindex file is deleted before tmrReindex starts. A failed delete
                ' is ignored and the timer starts anyway.
                If System.IO.File.Exists(GetReIndexFileName()) Then
                    System.IO.File.Delete(GetReIndexFileName())
                End If
            Catch ex As Exception

            End Try
            tmrReindex.Start()

            Return True
        End Function


        ''' <summary>
        ''' Handles the ShowData of a file after a new File has been added
        ''' </summary>
        ''' <param name="FileIDs">ArrayList of File IDs</param>
        ''' <remarks>Used anlong with the AddFile method.</remarks>
        Public Function AddFiles(ByVal FileIDs As ArrayList) As Long Implements Interfaces.Viewers.iFileViewer.AddFiles
            ' Returns 0 without touching anything when no IDs are given. Only files in this
            ' project with Active status are fetched, so unknown or inactive IDs are skipped. For
            ' example, three IDs with one inactive add two files and return 2.
            If FileIDs Is Nothing OrElse FileIDs.Count = 0 Then Return 0

            LogPoint_Int("Add Files - Start")
            Dim newFiles As FileCollection

            newFiles = New FileCollection()
            ' The temporary collection is wired before Fill, the same way ShowData wires a
            ' supplied collection.
            m_FBBusiness.WireCollection(newFiles)

            newFiles.Filter.ProjectID = m_Project.ID
            newFiles.Filter.Status = FBEnumerations.FileStatus.Active
            newFiles.Filter.MultiIDs = FileIDs
            LogPoint_Int("Filling Temp Files - Start")
            newFiles.Fill()
            LogPoint_Int("Filling Temp Files - End")
            Try
                For Each newFile As File In newFiles
                    LogPoint_Int("Adding File - " & newFile.ID.ToString())
                    ' Unlike the File setter, there is no FindFile check here, so an ID already in
                    ' m_Files is passed to Add again.
                    m_Files.Add(newFile)
                Next
                If newFiles.Count > 0 Then
                    LogPoint_Int("Showing Data Again")
                    ' The panel is re-rendered only when something was added, so a fetch that
                    ' finds nothing leaves the view alone.
                    m_FileViewerPanel.ShowData()
                End If
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Error Adding Files")
                Return 0
            End Try

            ' This is the number of files fetched. A failure while adding them returns 0 instead.
            Return newFiles.Count
        End Function

        ''' <summary>
        ''' Handles the ShowData of a file after a new File has been added
        ''' </summary>
        ''' <remarks>Used anlong with the AddFiles method.</remarks>
        Public Function AddFile() As Long Implements Interfaces.Viewers.iFileViewer.AddFile
            ' Adds a file without opening the separator/divider dialog.
            Return AddFile(False)
        End Function

        ''' <summary>
        ''' Handles the ShowData of a file after a new File has been added
        ''' </summary>
        ''' <param name="AddSepDiv" >Indicates whether to immediately bring up the Add Separator Divider Screen</param>
        ''' <remarks>Used anlong with the AddFiles method.</remarks>
        Public Function AddFile(ByVal AddSepDiv As Boolean) As Long Implements Interfaces.Viewers.iFileViewer.AddFile
            ' The new file is bound to the entry form. Nothing is saved unless the user confirms,
            ' and in the AddSepDiv case also confirms the document dialog. Every path that does
            ' not save returns the Long default of 0, including a cancel, a failed save or any
            ' caught exception.
            Dim newFile As New File()
            FBBusiness.WireObject(newFile)
            Using f As New JalneVan.UI.Forms.FileEntry()
                ' The sort changes m_Project.Fields itself, so the new order stays after this
                ' dialog closes.
                m_Project.Fields.Sort("Order,Number")
                f.Fields = m_Project.Fields
                f.FBObject = newFile
                Try
                    If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Convert Date
                        For Each fld As Field In m_Project.Fields
                            ' Non-empty date fields are converted to database format before
                            ' saving. A cascade field still showing its no-results text is cleared
                            ' so that text is not saved as a value.
                            If fld.Type = FBEnumerations.FieldType.DateField AndAlso Not String.IsNullOrEmpty(newFile.Field(fld.Number)) Then
                                newFile.Field(fld.Number) = FBBusiness.ConvertToDBDate(newFile.Field(fld.Number))
                            ElseIf fld.Type = FBEnumerations.FieldType.Cascade AndAlso newFile.Field(fld.Number) = "--No Results Found--" Then
                                newFile.Field(fld.Number) = ""
                            End If
                        Next
                        If AddSepDiv Then
                            ' Separator and divider start empty and are filled in by the document
                            ' dialog. The document is used only for those two strings and is not
                            ' saved here.
                            Dim newDoc As Document = New Document()
                            newDoc.Separator = String.Empty
                            newDoc.Divider = String.Empty

                            Using d As New JalneVan.UI.Forms.Document()
                                d.Project = m_Project
                                d.ExtendedMode = False
                                d.ShowDivider = True
                                d.FBObject = newDoc
                                If d.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                    Try
                                        ' The new file becomes the current file and is added to
                                        ' m_Files once Save succeeds. Adding it would have set its
                                        ' ProjectID, so that is set here before the save.
                                        newFile.ProjectID = m_Project.ID
                                        newFile.Save()
                                        m_File = newFile
                                        m_Files.Add(newFile)

                                        m_FileViewerPanel.ShowData()
                                        m_FileViewerPanel.ShowFile(newFile)
                                        ' A separator is added only when the project enables
                                        ' separators. The divider is always added, keyed by the
                                        ' separator string, which may be empty.
                                        If m_Project.EnableSeparators Then
                                            m_FileViewerPanel.AddSeparator(m_File, newDoc.Separator)
                                        End If
                                        m_FileViewerPanel.AddDivider(m_File, newDoc.Separator, newDoc.Divider)
                                        Return newFile.FileID
                                    Catch frbex As FBException
                                        ' Only the file-security error code shows a message. Other
                                        ' FBException codes end here with no message and fall
                                        ' through to a 0 return.
                                        If frbex.ErrorNumber = FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity Then MessageBox.Show(frbex.Message + ". " + My.Resources.CouldNotSave_File_FileSecurity, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Catch ex As Exception
                                        FBFunctions.HandleError(ex, "Error Saving File")
                                    End Try
                                End If
                            End Using
                        Else
                            ' Saves without a separator/divider step. On success it becomes the
                            ' current file, is added to m_Files and is shown.
                            Try
                                newFile.ProjectID = m_Project.ID
                                newFile.Save()
                                m_File = newFile
                                m_Files.Add(newFile)
                                m_FileViewerPanel.ShowData()
                                m_FileViewerPanel.ShowFile(newFile)
                                Return newFile.FileID
                            Catch frbex As FBException
                                If frbex.ErrorNumber = FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity Then MessageBox.Show(frbex.Message + ". " + My.Resources.CouldNotSave_File_FileSecurity, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Catch ex As Exception
                                FBFunctions.HandleError(ex, "Error Saving File")
                            End Try
                        End If

                        ' Reached only when the save failed or the document dialog was cancelled,
                        ' because a successful save has already returned.
                        f.FileEntryUnload()
                    End If
                Catch frbex As FBException
                    ' The outer handlers cover exceptions thrown by the entry dialog itself or by
                    ' the date conversion loop, using the same security-error message as the inner
                    ' handlers.
                    If frbex.ErrorNumber = FBEnumerations.ErrorCodes.CouldNotSave_File_FileSecurity Then MessageBox.Show(frbex.Message + ". " + My.Resources.CouldNotSave_File_FileSecurity, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End Using
        End Function

    End Class

End Namespace
