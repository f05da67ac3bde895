Imports ProjectLink

Imports JalneVan.FBEnumerations
Imports JalneVan.Interfaces.COM
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.PS
Imports System.IO
Imports JalneVan.Classes
Imports JalneVan.Classes.Workflow
Imports System.Xml.Serialization
Imports Core.Extensions

Namespace Viewers


    ''' <summary>
    ''' This is the basic document viewer.  It contains the master tool strip, document tool strip, notes, info, plugins and status bar.
    ''' It hosts a splitscreen that will contain the actual document views.
    ''' </summary>
    ''' <remarks>The basic document viewer was originally derived from the Microsoft Web Browser control (COM and Control).  Those pieces were removed in 7.0 and
    ''' upgraded to 8.0, so now this class is derived from Base Viewer.  This was to improve maintanability of the viewer.
    ''' </remarks>
    <Serializable()> _
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    <System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.WebBrowser))> _
    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements iDocumentViewer, Interfaces.Viewers.iViewerEvents

        ''' <summary>
        ''' The designer adds non-visual components to this container so they can be disposed
        ''' together with the control.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

        Friend WithEvents pnlDocSig As Panel
        Friend WithEvents picDocSig As PictureBox
        Friend WithEvents pnlDocSigClose As Panel
        Friend WithEvents lblDocSig As Label
        Friend WithEvents picDocSigClose As PictureBox
        Friend WithEvents picUnsignImage As PictureBox
        Friend WithEvents picSignImage As PictureBox
        Friend WithEvents picSign As PictureBox
        Friend WithEvents lvSig As ListView
        Friend WithEvents Label6 As Label
        Friend WithEvents docuSignPanel As DocuSignBottomPanel
        Friend WithEvents pnlDocumentRevisions As Panel
        Friend WithEvents lvRev As ListView
        Friend WithEvents Label8 As Label
        Friend WithEvents pnlRelatedDocuments As Panel
        Friend WithEvents lvRel As ListView
        Friend WithEvents Label1 As Label
        Friend WithEvents pnlSplitRelatedFiles As Panel
        Friend WithEvents splitPanelRelFiles As ToolStripSeparator
        Friend WithEvents btnPanelRelFiles As ToolStripButton
        Friend WithEvents picSaveFullText As PictureBox
        Friend WithEvents AnnoSticky As ToolStripButton
        Friend WithEvents AnnoBurnIn As ToolStripDropDownButton
        Friend WithEvents AnnoBurnInSelected As ToolStripMenuItem
        Friend WithEvents AnnoBurnInAll As ToolStripMenuItem

#Region " Properties "

        ''' <summary>
        ''' Nothing until a File is assigned.
        ''' </summary>
        Private m_File As [File]

        ''' <summary>
        ''' Binary serialization of this Serializable class skips this field, so after
        ''' deserialization it is Nothing and has to be set again before use.
        ''' </summary>
        <NonSerialized()>
        <XmlIgnore()>
        Private m_FileViewer As Interfaces.Viewers.iFileViewer

        'Group boxes for toolbar

        ''' <summary>
        ''' Excluded from serialization like m_FileViewer; the view is an interface reference and is
        ''' Nothing after deserialization.
        ''' </summary>
        <NonSerialized>
        <XmlIgnore>
        Private m_CurrentDocView As Interfaces.iDocView

        ''' <summary>
        ''' Excluded from serialization for the same reason as m_CurrentDocView.
        ''' </summary>
        <NonSerialized>
        <XmlIgnore>
        Private m_InactiveDocView As Interfaces.iDocView

        ''' <summary>
        ''' Holds a Panel and TrackBar from the designer fields above. They are not serialized
        ''' separately from the controls they point to.
        ''' </summary>
        Private m_CurrentDocPanel As System.Windows.Forms.Panel
        Private m_CurrentDocTrackBar As System.Windows.Forms.TrackBar
        ''' <summary>
        ''' Nothing when no routed item has been assigned.
        ''' </summary>
        Private m_RoutedItem As RoutedItem

        ''' <summary>
        ''' The two view slots are excluded from serialization and come back as Nothing after
        ''' deserialization.
        ''' </summary>
        <NonSerialized>
        <XmlIgnore()>
        Private m_DocView1 As Interfaces.iDocView

        <NonSerialized>
        <XmlIgnore()>
        Private m_DocView2 As Interfaces.iDocView

        'Split Screen Bar Positions
#End Region

#Region " Declarations "

        ''' <summary>
        ''' One instance per viewer, like FocusedCascadeCombo below.
        ''' </summary>
        Private LItemAppliedGroup As Group 'Instance Variable
        ''' <summary>
        ''' Belongs to this viewer, so its cascade timer searches only this viewer's combo. The
        ''' reference also keeps that ComboBox reachable until it is replaced or set to Nothing.
        ''' </summary>
        Private FocusedCascadeCombo As ComboBox 'Helps track this viewer's focused combobox

        ' Holds information about file delete right on current document viewer user
        Private m_HasFileDeleteRight As Boolean

        ''' <summary>
        ''' File Relation for setting which items will be displayed from master file in lineitem grid 
        ''' </summary>
        ''' <remarks></remarks>
        Private m_FileRelation As FileRelation

#End Region
#Region " Events "

        ''' <summary>
        ''' This event is used to set the tab bar
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_SetToolbar As iDocumentViewer.FB_SetToolbarEventHandler Implements iDocumentViewer.FB_SetToolbar

        ''' <summary>
        ''' This event actually calls the plugin's execute method
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_RunPlugin As iDocumentViewer.FB_RunPluginEventHandler Implements iDocumentViewer.FB_RunPlugin

        ''' <summary>
        ''' Each event here is bound to its interface member by the Implements clause, not by its
        ''' name. Its delegate type must stay the one the interface declares, and callers holding
        ''' only an iDocumentViewer reference still receive it. RaiseEvent does nothing when no
        ''' handler is attached. Handlers run one after another on the raising thread, and an
        ''' exception in one stops the rest and reaches the raiser.
        ''' </summary>
        Public Event FB_ShowDocumentStart As iDocumentViewer.FB_ShowDocumentStartEventHandler Implements iDocumentViewer.FB_ShowDocumentStart
        Public Event FB_ShowDocumentComplete As iDocumentViewer.FB_ShowDocumentCompleteEventHandler Implements iDocumentViewer.FB_ShowDocumentComplete
        Public Event FB_ShowDocumentError As iDocumentViewer.FB_ShowDocumentErrorEventHandler Implements iDocumentViewer.FB_ShowDocumentError


        Public Event FB_SaveDocument As iDocumentViewer.FB_SaveDocumentEventHandler Implements iDocumentViewer.FB_SaveDocument
        Public Event FB_DocumentSignature As iDocumentViewer.FB_DocumentSignatureEventHandler Implements iDocumentViewer.FB_DocumentSignature
        ''' <summary>
        ''' Raises a change in the toolbar
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_StatusChanged As iDocumentViewer.FB_StatusChangedEventHandler Implements iDocumentViewer.FB_StatusChanged

        ''' <summary>
        ''' Raises an event that will have the FileProcession refresh the workflow queue and select the next item
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_NextQueueItem As iDocumentViewer.FB_NextQueueItemEventHandler Implements iDocumentViewer.FB_NextQueueItem

        ''' <summary>
        ''' Raises the ability to set rights
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_SetRights As iDocumentViewer.FB_SetRightsEventHandler Implements iDocumentViewer.FB_SetRights

        Public Event FB_GetArchivePath As iDocumentViewer.FB_GetArchivePathEventHandler Implements iDocumentViewer.FB_GetArchivePath

        Public Event FB_PrintDocument As iDocumentViewer.FB_PrintDocumentEventHandler Implements iDocumentViewer.FB_PrintDocument

        ''' <summary>
        ''' Before and After events come in pairs around the same operation. Subscribers can only
        ''' rely on the After event firing if the raising code reaches it.
        ''' </summary>
        Public Event FB_PrintingDocuments_Before As iDocumentViewer.FB_PrintingDocuments_BeforeEventHandler Implements iDocumentViewer.FB_PrintingDocuments_Before
        Public Event FB_PrintingDocuments_After As iDocumentViewer.FB_PrintingDocuments_AfterEventHandler Implements iDocumentViewer.FB_PrintingDocuments_After
        Public Event FB_ShellDocument_Before As iDocumentViewer.FB_ShellDocument_BeforeEventHandler Implements iDocumentViewer.FB_ShellDocument_Before
        Public Event FB_ShellDocument_After As iDocumentViewer.FB_ShellDocument_AfterEventHandler Implements iDocumentViewer.FB_ShellDocument_After

        Public Event FB_EmailDocument_Before As iDocumentViewer.FB_EmailDocument_BeforeEventHandler Implements iDocumentViewer.FB_EmailDocument_Before
        Public Event FB_EmailDocument_After As iDocumentViewer.FB_EmailDocument_AfterEventHandler Implements iDocumentViewer.FB_EmailDocument_After

        ''' <summary>
        ''' Implements a member of iViewerEvents rather than iDocumentViewer, so it is reachable
        ''' through either interface reference, depending on which one the caller holds.
        ''' </summary>
        Public Event FB_ViewerEvent As Interfaces.Viewers.iViewerEvents.FB_ViewerEventEventHandler Implements Interfaces.Viewers.iViewerEvents.FB_ViewerEvent

        ''' <summary>
        ''' Separate from FB_DocumentClosing2 below; a subscriber to one is not notified by the
        ''' other.
        ''' </summary>

#End Region

#Region " DocView Events Passthrough "
        ''' <summary>
        ''' Fired before a document view populates its dividers.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_FillDividers_Before As iDocumentViewer.FB_DocView_FillDividers_BeforeEventHandler Implements iDocumentViewer.FB_DocView_FillDividers_Before
        ''' <summary>
        ''' Fired after a document view finishes populating its dividers.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_FillDividers_After As iDocumentViewer.FB_DocView_FillDividers_AfterEventHandler Implements iDocumentViewer.FB_DocView_FillDividers_After
        ''' <summary>
        ''' Fired before a document view populates its image.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_PopulateDocument_Before As iDocumentViewer.FB_DocView_PopulateDocument_BeforeEventHandler Implements iDocumentViewer.FB_DocView_PopulateDocument_Before
        ''' <summary>
        ''' Fired after a document view finishes populating its image.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_PopulateDocument_After As iDocumentViewer.FB_DocView_PopulateDocument_AfterEventHandler Implements iDocumentViewer.FB_DocView_PopulateDocument_After
        ''' <summary>
        ''' Fired before a document view populates its annotations.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_FillAnnotations_Before As iDocumentViewer.FB_DocView_FillAnnotations_BeforeEventHandler Implements iDocumentViewer.FB_DocView_FillAnnotations_Before
        ''' <summary>
        ''' Fired after a document view finishes populating its annotations.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_FillAnnotations_After As iDocumentViewer.FB_DocView_FillAnnotations_AfterEventHandler Implements iDocumentViewer.FB_DocView_FillAnnotations_After
        ''' <summary>
        ''' Fired before a document view saves the document to the Temp folder to display.  Often to convert CSV.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_SaveDocToTempFolder_Before As iDocumentViewer.FB_DocView_SaveDocToTempFolder_BeforeEventHandler Implements iDocumentViewer.FB_DocView_SaveDocToTempFolder_Before
        ''' <summary>
        ''' Fired after a document view saves the document to the Temp folder to display.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_SaveDocToTempFolder_After As iDocumentViewer.FB_DocView_SaveDocToTempFolder_AfterEventHandler Implements iDocumentViewer.FB_DocView_SaveDocToTempFolder_After
        ''' <summary>
        ''' Fired before a document view applies current annotations to the image.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_AnnotationBurnIn_Before As iDocumentViewer.FB_DocView_AnnotationBurnIn_BeforeEventHandler Implements iDocumentViewer.FB_DocView_AnnotationBurnIn_Before
        ''' <summary>
        ''' Fired after a document view applies current annotations to the image.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_AnnotationBurnIn_After As iDocumentViewer.FB_DocView_AnnotationBurnIn_AfterEventHandler Implements iDocumentViewer.FB_DocView_AnnotationBurnIn_After
        ''' <summary>
        ''' Fired before a document view retrieves the bitmap image from the image control.  Can fire more than once.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_GetBitMap_Before As iDocumentViewer.FB_DocView_GetBitMap_BeforeEventHandler Implements iDocumentViewer.FB_DocView_GetBitMap_Before
        ''' <summary>
        ''' Fired after a document view retrieves the bitmap image from the image control.  Can fire more than once.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_GetBitMap_After As iDocumentViewer.FB_DocView_GetBitMap_AfterEventHandler Implements iDocumentViewer.FB_DocView_GetBitMap_After

        ''' <summary>
        ''' Fires before a document view sets its temp folder location.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_SetTempFolder_Before As iDocumentViewer.FB_DocView_SetTempFolder_BeforeEventHandler Implements iDocumentViewer.FB_DocView_SetTempFolder_Before


        Public Event FB_DocView_FillRouteStepTasks_Before As iDocumentViewer.FB_DocView_FillRouteStepTasks_BeforeEventHandler Implements iDocumentViewer.FB_DocView_FillRouteStepTasks_Before
        Public Event FB_DocView_FillRouteStepTasks_After As iDocumentViewer.FB_DocView_FillRouteStepTasks_AfterEventHandler Implements iDocumentViewer.FB_DocView_FillRouteStepTasks_After
        ''' <summary>
        ''' Raised through RaiseEvent, so a plugin handler that throws here passes its exception
        ''' back into the viewer code that raised it.
        ''' </summary>
        Public Event FB_DocView_RouteStepTask_Click As iDocumentViewer.FB_DocView_RouteStepTask_ClickEventHandler Implements iDocumentViewer.FB_DocView_RouteStepTask_Click
        Public Event FB_DocView_RightClick As iDocumentViewer.FB_DocView_RightClickEventHandler Implements iDocumentViewer.FB_DocView_RightClick
        ''' <summary>
        ''' Fires when the viewer is altering the advanced settings saved settings and allows the plugins to alter it.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_LoadCustomSettings As iDocumentViewer.FB_LoadCustomSettingsEventHandler Implements iDocumentViewer.FB_LoadCustomSettings
        Public Event FB_LoadCustomAssembly As iDocumentViewer.FB_LoadCustomAssemblyEventHandler Implements iDocumentViewer.FB_LoadCustomAssembly
        ''' <summary>
        ''' Fires when get document info is about to return a tab with info.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_DocView_ShowInfo As iDocumentViewer.FB_DocView_ShowInfoEventHandler Implements iDocumentViewer.FB_DocView_ShowInfo
        ''' <summary>
        ''' Fires when the advanced settings are saved.
        ''' </summary>
        ''' <remarks>Runs in the ApplicationSetting_UpdateCustomSettings event.</remarks>
        Public Event FB_DocView_SavedSettings As iDocumentViewer.FB_DocView_SavedSettingsEventHandler Implements iDocumentViewer.FB_DocView_SavedSettings
        ''' <summary>
        ''' Fires when the user displays the image for a document view, allows the plugins to paint over the image.  Anything here impacts burn in.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event FB_ImagePaint As iDocumentViewer.FB_ImagePaintEventHandler Implements iDocumentViewer.FB_ImagePaint

        ''' <summary>
        ''' Fully qualified, but this is the same iDocumentViewer interface as the other events.
        ''' </summary>
        Public Event FB_SetShowAnnotations As Interfaces.Viewers.iDocumentViewer.FB_SetShowAnnotationsEventHandler Implements Interfaces.Viewers.iDocumentViewer.FB_SetShowAnnotations


#End Region

        Public Event FB_DocView_WF_MessageBox As iDocumentViewer.FB_DocView_WF_MessageBoxEventHandler Implements iDocumentViewer.FB_DocView_WF_MessageBox

#Region " Other Functions "

        Private imgList As ImageList

#End Region


#Region " Tasks "

        ''' <summary>
        ''' Retains value of skipped indexing file's id.
        ''' </summary>
        ''' <remarks>This variable will hold skipped indexing file's id in qaquery files.</remarks>
        Private m_LastFileID As Long

#End Region

#Region " LineItems "
        ''' <summary>
        ''' Nothing until a list is assigned, which is different from an empty list.
        ''' </summary>
        Private m_LineItemFields As List(Of Field)
#End Region


#Region " Visual Workflow "
        ''' <summary>
        ''' Auto-implemented property: Nothing until a caller or this class assigns a form. It is
        ''' Public, so outside code can also replace it.
        ''' </summary>
        Public Property VisualWorkflowView As frmVisualWorkflow
#End Region

#Region "Projectlink"
#End Region

    End Class
End Namespace
