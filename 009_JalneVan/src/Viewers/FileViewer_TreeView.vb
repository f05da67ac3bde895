' Declares a Windows Forms user control that holds a single TreeView and exposes it through the
' iFileViewerPanel interface. The designer part builds the tree view with drag-drop and label
' editing turned on, and loads its layout from the class resources. The declarations keep the
' state that the control's members share: the applied group, the project, the file collection and
' the current file and document. They also hold separator and divider selections, display options
' and a loading flag. A host subscribes to the declared events through the interface, without
' needing this concrete class.
Imports JalneVan.DAL
Imports JalneVan.Interfaces
Imports ProjectLink.Helpers
Imports JalneVan.Filter

Namespace Viewers
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    <Global.System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.TreeView))>
    Partial Friend Class FileViewer_TreeView
        Inherits System.Windows.Forms.UserControl
        Implements JalneVan.Interfaces.Viewers.iFileViewerPanel

        ''' <summary>
        ''' InitializeComponent creates TreeView1, so any code that touches the tree must come after
        ''' this call.
        ''' </summary>
        Sub New()

            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub

        'UserControl overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                ' The managed container is released only on an explicit Dispose (disposing True),
                ' and only if one was created.
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                ' Running in Finally makes the base control release its handle even if disposing
                ' the container throws.
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileViewer_TreeView))
            Me.TreeView1 = New System.Windows.Forms.TreeView()
            Me.SuspendLayout()
            '
            'TreeView1
            '
            Me.TreeView1.AllowDrop = True
            resources.ApplyResources(Me.TreeView1, "TreeView1")
            Me.TreeView1.LabelEdit = True
            Me.TreeView1.Name = "TreeView1"
            Me.TreeView1.TabStop = False
            '
            'FileViewer_TreeView
            '
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.TreeView1)
            Me.Name = "FileViewer_TreeView"
            Me.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Declaring the field WithEvents lets Handles clauses elsewhere in the class bind to the
        ''' tree's events once InitializeComponent assigns it.
        ''' </summary>
        Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

#Region "Declarations"


        Private m_AppliedGroup As Group = Nothing 'This should be preset to the main/default group and plug into the select related tables
        Private m_Project As Project = Nothing
        Private m_Files As FileCollection = Nothing
        ''' <summary>
        ''' The IDs start at 0 until a file or document is assigned.
        ''' </summary>
        Private m_FileID As Long = 0
        Private m_DocumentID As Long = 0
        Private m_ExpandFilesOnShowData As Boolean = False
        Private m_ExpandAllOnShowData As Boolean = False
        Private m_ShowAllSepDiv As Boolean = False
        ''' <summary>
        ''' This is the only display option that starts True; the expand and show-all options start
        ''' False.
        ''' </summary>
        Private m_ShowFirstDoc As Boolean = True
        ''' <summary>
        ''' The ArrayList is untyped, so readers must cast each item they take from it.
        ''' </summary>
        Private m_FullTextDocumentIDs As New ArrayList
        Private m_FileFilter As JalneVan.Filter.FileFilter

        Private m_File As File = Nothing
        Private m_Document As Document = Nothing
        Private m_Separator As Separator_Int
        Private m_Divider As Divider_Int
        Private m_SubDivider As SubDivider

        Private m_LoadingDocument As Boolean = False

        Private m_LastIndex As Long = 0
        Private m_MasterSheetDividerCount As Integer = 0

        ''' <summary>
        ''' These lists start as Nothing, unlike the collections below, so they must be checked for
        ''' Nothing before use.
        ''' </summary>
        Private m_AvailableDividers As List(Of String) = Nothing
        Private m_AvailableSeparators As List(Of String) = Nothing

        ''' <summary>
        ''' These collections are created with the control, so they can be filled without a null
        ''' check.
        ''' </summary>
        Private m_Dividers As New DividerCollection
        Private m_Separators As New SeparatorCollection

#End Region

#Region "Callbacks"

        ''' <summary>
        ''' Each event implements its interface counterpart, so raising it here reaches handlers
        ''' attached through iFileViewerPanel.
        ''' </summary>
        Public Event FB_RightClick_Top As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_TopEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_Top
        Public Event FB_RightClick_File As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_FileEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_File
        Public Event FB_RightClick_Separator As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_SeparatorEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_Separator
        Public Event FB_RightClick_Divider As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_DividerEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_Divider
        Public Event FB_RightClick_Subdivider As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_SubdividerEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_Subdivider
        Public Event FB_RightClick_Document As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_DocumentEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_RightClick_Document
        Public Event FB_FileSelected As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_FileSelectedEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_FileSelected
        Public Event FB_DocumentSelected As JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_DocumentSelectedEventHandler Implements JalneVan.Interfaces.Viewers.iFileViewerPanel.FB_DocumentSelected

#End Region


    End Class
End Namespace
