' Holds the print, load, pane-setup and teardown code of the document viewer. Print wraps the
' current document in a one-item collection and runs it through a chain of events:
' FB_PrintDocument, then FB_PrintingDocuments_Before, then the actual print, then
' FB_PrintingDocuments_After. Subscribers can take over, cancel or change the print options.
' InitViewer builds two DocView panes through AddViewer, and RemoveViewer must undo every
' subscription AddViewer makes. At shutdown, HandleDestroyed saves settings and unhooks the panes.
' Disposed then runs DisposeDocumentViewer, which releases the document's collections, the timers
' and the control references.
Imports System.Drawing.Printing
Imports JalneVan.FunctionService
Imports JalneVan.Core.Models.Enumerations
Imports JalneVan.UI.Viewers
Imports JalneVan.Extensions
Imports JalneVan.Interfaces

Namespace Viewers
Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements JalneVan.Interfaces.Viewers.iDocumentViewer
    Implements JalneVan.Interfaces.Viewers.iViewerEvents

#Region "Events"


#Region "Public Functions"



    ''' <summary>
    ''' Every exit path leaves m_Document untouched. FB_PrintingDocuments_After is raised only when
    ''' no earlier exit was taken, and it is raised whether or not the actual print succeeds.
    ''' </summary>
    Public Sub Print(ByVal SuccessMessage As String, ByVal PrintJobName As String, ByVal ShowDialog As Boolean, ByVal ShowPrintStatus As Boolean, ByVal PrintAnnotations As Boolean) Implements JalneVan.Interfaces.Viewers.iDocumentViewer.Print

        Dim dg As DocumentCollection
        Dim handled As Boolean


        ' With no document loaded, the user sees an error and no print event is raised at all.
        If (m_Document Is Nothing) Then
            MessageBox.Show(My.Resources.Document_Viewer_String13, My.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'NOTE: Need to refresh the DocViewer object to ensure the document is updated in the props
        m_CurrentDocView.UpdateDocument()

        ' The print routine and the events take a collection, so the single document is wrapped in
        ' one. dg.Count is therefore always 1 in this method.
        dg = New DocumentCollection
        dg.Add(m_Document)
        FBBusiness.WireCollection(dg)

        handled = False

        'BEFORE Method Event
        RaiseEvent FB_PrintDocument(dg, PrintJobName, ShowDialog, ShowPrintStatus, handled)
        ' A FB_PrintDocument subscriber that sets handled takes over printing completely, and
        ' nothing after this point runs, not even the After event.
        If (handled = True) Then Exit Sub

        'BEFORE Event
        Dim args As New FBEventArgs.PrintEventArgs
        ' The args start from the caller's values so that Before subscribers see, and may change,
        ' the options actually requested.
        args.Cancel = False
        args.Handled = False
        args.PrintAnnotations = PrintAnnotations
        args.PrintJobName = PrintJobName
        args.ShowDialog = ShowDialog
        args.ShowPrintStatus = ShowPrintStatus

        RaiseEvent FB_PrintingDocuments_Before(dg, args)

        ' A cancelled print returns without printing, auditing or raising
        ' FB_PrintingDocuments_After.
        If args.Cancel Then Exit Sub

        ' The possibly edited options are copied back, so a Before subscriber can, for example,
        ' turn off annotation printing or rename the job.
        PrintAnnotations = args.PrintAnnotations
        PrintJobName = args.PrintJobName
        ShowDialog = args.ShowDialog
        ShowPrintStatus = args.ShowPrintStatus


        ' When a Before subscriber marks args as handled, the built-in print is skipped but the
        ' After event is still raised.
        If (Not (args.Handled)) Then

            ' The audit entry and the success message happen only when the print routine reports
            ' success.
            If (UI.Viewers.UIFunctions.Print(dg, PrintJobName, ShowDialog, ShowPrintStatus, PrintAnnotations)) Then
                Try
                    ' A failure while writing the audit log is swallowed so that it cannot hide a
                    ' print that already succeeded.
                    m_FBBusiness.LogActivityAudit(m_Document.ID, FBEnumerations.ObjectType.Document, m_FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.Print)
                Catch ex As Exception
                End Try

                ' The confirmation appears only when the caller passed a non-empty message and
                ' confirmation prompts are not disabled.
                If (Not String.IsNullOrEmpty(SuccessMessage)) Then
                    If (Not m_DisableConfirmationPrompt) Then
                        ' A message of "##" (surrounding spaces ignored) is replaced with a count.
                        ' With dg.Count = 1 this gives "1 Document Printed", because the plural
                        ' "s" is added only when the count is not 1.
                        If (SuccessMessage.Trim = "##") Then SuccessMessage = String.Format("{0} Document{1} Printed", dg.Count.ToString, IIf(dg.Count = 1, String.Empty, "s"))
                        MessageBox.Show(SuccessMessage, My.Resources.Document_Viewer_String17, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        End If

        RaiseEvent FB_PrintingDocuments_After(dg)

    End Sub

#End Region

    ''' <summary>
    ''' The Cancel flag is passed by reference, so a FB_SaveDocument subscriber that sets it reports
    ''' the cancellation back to this method's caller.
    ''' </summary>
    Private Sub DocumentSave_Int(ByVal Document As Document, ByRef Cancel As Boolean)
        RaiseEvent FB_SaveDocument(Document, Cancel)
    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' The form is disabled and layout suspended first, so no input or repaint reaches it while it
    ''' is being torn down. CloseDocument runs before the document's collections are cleared.
    ''' </summary>
    Private Sub DisposeDocumentViewer()

        Me.Enabled = False
        Me.SuspendLayout()
        CloseDocument()

        ' Each collection is cleared before its reference is dropped, so anything else still
        ' holding the same collection object also sees it empty.
        If (m_Document IsNot Nothing) Then
            If (m_Document.Annotations IsNot Nothing) Then
                m_Document.Annotations.Clear()
                m_Document.Annotations = Nothing
            End If

            If (m_Document.DocumentSigs IsNot Nothing) Then
                m_Document.DocumentSigs.Clear()
                m_Document.DocumentSigs = Nothing
            End If

            If m_Document.Words IsNot Nothing Then
                m_Document.Words.Clear()
                m_Document.Words = Nothing
            End If

        End If

        ' The pane references are dropped only when a current pane exists. Unhooking the panes and
        ' clearing their data is done in the HandleDestroyed handler, not here.
        If (m_CurrentDocView IsNot Nothing) Then
            m_CurrentDocView = Nothing
            m_DocView1 = Nothing
            m_DocView2 = Nothing
        End If

        m_FileViewer = Nothing

        ' The following lines only drop this form's references to its child controls and menu
        ' items; apart from the two timers below, nothing here is disposed one by one.
        Me.SplitScreen = Nothing
        Me.pnlContent = Nothing
        Me.SplitView = Nothing
        Me.pnlZoomBar1 = Nothing
        Me.TrackBar1 = Nothing
        Me.pnlZoomBar2 = Nothing
        Me.TrackBar2 = Nothing
        Me.SplitBottom = Nothing
        Me.SplitNotesInfo = Nothing
        Me.pnlNotes = Nothing
        Me.picPrintNotes = Nothing
        Me.picSaveNotes = Nothing
        Me.txtDocNotes = Nothing
        Me.Label2 = Nothing
        Me.TabControl1 = Nothing
        Me.TabPage1 = Nothing
        Me.lvInfo = Nothing
        Me.TabPage2 = Nothing
        Me.rtfFullText = Nothing
        Me.txtFullText = Nothing
        Me.picEditInfo = Nothing
        Me.Label7 = Nothing
        Me.SplitSigRevRel = Nothing
        Me.SplitSigRev = Nothing
        Me.pnlDocumentSignatures = Nothing
        Me.pnlDocSig = Nothing
        Me.picDocSig = Nothing
        Me.pnlDocSigClose = Nothing
        Me.lblDocSig = Nothing
        Me.picDocSigClose = Nothing
        Me.picUnsignImage = Nothing
        Me.picSignImage = Nothing
        Me.picSign = Nothing
        Me.lvSig = Nothing
        Me.Label6 = Nothing
        Me.lvRev = Nothing
        Me.Label8 = Nothing
        Me.lvRel = Nothing
        Me.Label1 = Nothing
        Me.FontDialog1 = Nothing
        Me.LeftToolStripPanel = Nothing
        Me.TopToolStripPanel = Nothing
        Me.BottomToolStripPanel = Nothing
        Me.RightToolStripPanel = Nothing
        Me.ContentPanel = Nothing
        Me.tmrWebStart = Nothing
        Me.tmrStatusClear = Nothing
        Me.ToolTip1 = Nothing
        Me.btnReassign = Nothing
        Me.btnReject = Nothing
        Me.btnComplete = Nothing
        Me.pnlProgress = Nothing
        Me.picWait = Nothing
        Me.ProgressBar1 = Nothing
        Me.lblProgress = Nothing
        Me.pnlPlugins = Nothing
        Me.lblVersion = Nothing
        Me.btnOptions = Nothing
        Me.btnSave = Nothing
        Me.btnPrint = Nothing
        Me.btnEmail = Nothing
        Me.btnEmailNormal = Nothing
        Me.btnEmailZipped = Nothing
        Me.btnEmailLink = Nothing
        Me.btnWorkflow = Nothing
        Me.btnWorkflowRoute = Nothing
        Me.btnWorkflowUser = Nothing
        Me.ToolStripSeparator2 = Nothing
        Me.btnZoomIn = Nothing
        Me.btnZoomOut = Nothing
        Me.btnZoomWidth = Nothing
        Me.btnZoomHeight = Nothing
        Me.ToolStripSeparator4 = Nothing
        Me.btnRotateLeft = Nothing
        Me.btnRotateRight = Nothing
        Me.ToolStripSeparator1 = Nothing
        Me.btnSplitVertical = Nothing
        Me.btnSplitHorizontal = Nothing
        Me.ToolStripSeparator6 = Nothing
        Me.btnViewModeZoom = Nothing
        Me.btnViewModePan = Nothing
        Me.btnViewModeAnnotation = Nothing
        Me.btnShowHideAnnotation = Nothing
        Me.ToolStripSeparator12 = Nothing
        Me.btnShowHideOverlay = Nothing
        Me.ToolStripSeparator8 = Nothing
        Me.pnlWorkflow = Nothing
        Me.pnlTasks = Nothing
        Me.txtComments = Nothing
        Me.pnlStandard = Nothing
        Me.lblNoTasks = Nothing
        Me.StatusStrip1 = Nothing
        Me.lblMousePosition = Nothing
        Me.lblStatus = Nothing
        Me.lblError = Nothing
        Me.BottomToolStrip = Nothing
        Me.btnPanelClose = Nothing
        Me.ToolStripSeparator7 = Nothing
        Me.btnPanelDocument = Nothing
        Me.splitPanelNotes = Nothing
        Me.btnPanelNotes = Nothing
        Me.lblDocID = Nothing
        Me.splitPanelInfo = Nothing
        Me.btnPanelInfo = Nothing
        Me.splitPanelSig = Nothing
        Me.btnPanelSig = Nothing
        Me.splitPanelRev = Nothing
        Me.btnPanelRev = Nothing
        Me.SplitPanelRel = Nothing
        Me.btnPanelRel = Nothing
        Me.splitPanelRelFiles = Nothing
        Me.btnPanelRelFiles = Nothing
        Me.splitPanelPlugins = Nothing
        Me.btnPanelPlugins = Nothing
        Me.splitPanelCustom = Nothing
        Me.btnPanelCustom = Nothing
        Me.AnnotationToolStrip = Nothing
        Me.AnnoSave = Nothing
        Me.AnnoBurnIn = Nothing
        Me.AnnoFont = Nothing
        Me.AnnoColor = Nothing
        Me.BlackToolStripMenuItem = Nothing
        Me.DarkGrayToolStripMenuItem = Nothing
        Me.GrayToolStripMenuItem = Nothing
        Me.DarkBlueToolStripMenuItem = Nothing
        Me.BlueToolStripMenuItem = Nothing
        Me.RedToolStripMenuItem = Nothing
        Me.PurpleToolStripMenuItem = Nothing
        Me.GreenToolStripMenuItem = Nothing
        Me.LightBlueToolStripMenuItem = Nothing
        Me.YellowToolStripMenuItem = Nothing
        Me.LightGrayToolStripMenuItem = Nothing
        Me.WhiteToolStripMenuItem = Nothing
        Me.AnnoOpacity = Nothing
        Me.AnnoOpacity_100 = Nothing
        Me.AnnoOpacity_75 = Nothing
        Me.AnnoOpacity_50 = Nothing
        Me.AnnoOpacity_25 = Nothing
        Me.AnnoOpacity_10 = Nothing
        Me.CustomToolStripMenuItem = Nothing
        Me.AnnoDelete = Nothing
        Me.ToolStripSeparator3 = Nothing
        Me.ToolStripSeparator5 = Nothing
        Me.AnnoRedact = Nothing
        Me.AnnoRect = Nothing
        Me.AnnoCircle = Nothing
        Me.AnoHighlight = Nothing
        Me.AnnoFreehand = Nothing
        Me.AnnoText = Nothing
        Me.AnnoStamp = Nothing
        Me.TestStampToolStripMenuItem = Nothing
        Me.pnlOpacity = Nothing
        Me.tkbOpacity = Nothing
        Me.lblOpacity = Nothing
        Me.mnuSelectedInfo = Nothing
        Me.mnuSelectedInfoCopy = Nothing
        Me.mnuSelectedInfoGlobal = Nothing
        Me.mnuSelectedInfoProjects = Nothing
        Me.mnuDocSigAdmin = Nothing
        Me.mnuDocSigRemove = Nothing
        Me.pnlCustom = Nothing
        Me.mnuRev = Nothing
        Me.mnuRevDescription = Nothing
        ' These two timers are stopped, disabled and disposed before their references are dropped,
        ' so their Tick handlers, hooked in Load, cannot fire into a half-torn form.
        Me.tmrShowData.Stop()
        Me.tmrShowData.Enabled = False
        Me.tmrShowData.Dispose()
        Me.tmrShowData = Nothing
        Me.tmrShowDoc.Stop()
        Me.tmrShowDoc.Enabled = False
        Me.tmrShowDoc.Dispose()
        Me.tmrShowDoc = Nothing
        Me.PrintDocument1 = Nothing
        Me.FileSystemWatcher1 = Nothing
        ' The document's binary data is released while the document reference is still available,
        ' just before that reference is dropped.
        If m_Document IsNot Nothing Then
            m_Document.BinaryData = Nothing
        End If
        Me.m_Document = Nothing
        ' The designer component container is disposed last, after every reference above has been
        ' released.
        Me.components.Dispose()
    End Sub

    ''' <summary>
    ''' Any exception from the teardown is swallowed so that the Finally block can still reach the
    ''' base Dispose.
    ''' </summary>
    Private Sub DocumentViewer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            DisposeDocumentViewer()
        Catch ex As Exception
        Finally
            ' Mono raises Disposed from every Dispose call, with IsDisposed already set: this stops the loop.
            If Not Me.IsDisposed Then MyBase.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the window handle goes away. It empties both split panes, saves settings, disposes
    ''' the split container, then clears and unhooks the panes.
    ''' </summary>
    Private Sub DocumentViewer_HandleDestroyed(sender As Object, e As System.EventArgs) Handles Me.HandleDestroyed
        m_CurrentDocPanel = Nothing
        m_CurrentDocTrackBar = Nothing

        ' Removing the pane controls from both panels before SplitView is disposed means the
        ' DocView controls are not disposed along with the container.
        SplitView.Panel1.Controls.Clear()
        SplitView.Panel2.Controls.Clear()

        'remember settings
        SaveSettings()

        SplitView.Dispose()
        SplitView = Nothing

        If m_DocView1 IsNot Nothing Then
            m_DocView1.ClearData()
        End If
        If m_DocView2 IsNot Nothing Then
            m_DocView2.ClearData()
        End If
        ' m_CurrentDocView normally points at one of the two panes, so ClearData may run a second
        ' time on the same object here.
        If m_CurrentDocView IsNot Nothing Then
            m_CurrentDocView.ClearData()
        End If

        ' Unhooking stops the panes from calling back into this viewer after teardown. The first
        ' call also removes the timer Tick handlers; the later duplicate removal is harmless.
        If m_DocView1 IsNot Nothing Then
            RemoveViewer(m_DocView1)
        End If
        If m_DocView2 IsNot Nothing Then
            RemoveViewer(m_DocView2)
        End If

        m_DocView1 = Nothing
        m_DocView2 = Nothing
        m_CurrentDocView = Nothing

    End Sub


    ''' <summary>
    ''' The start-up layout is a single pane: SplitScreen shows only Panel1, and SplitView hides
    ''' Panel2 with a horizontal split ready for later use. SetViewMode runs after the layout is
    ''' set.
    ''' </summary>
    Private Sub DocumentViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' These Tick subscriptions are undone inside RemoveViewer, not in a separate cleanup step.
        AddHandler tmrShowData.Tick, AddressOf tmrShowData_Tick
        AddHandler tmrShowDoc.Tick, AddressOf tmrShowDoc_Tick


        'object to handle updating the related docs
        Dim roRelDocs As New RelatedDocs_DocViewer
        ' The related-documents helper is kept only in a local variable; it is given both the file
        ' viewer and this form.
        roRelDocs.Init_Components(m_FileViewer, Me)

        ShowStatus(String.Empty)
        lblDocID.Text = String.Empty
        lblStatus.Text = String.Empty
        ' The label shows the version of the assembly that contains this viewer, not the version
        ' of the hosting program.
        lblVersion.Text = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()

        AnnotationToolStrip.Visible = False
        pnlPlugins.Dock = DockStyle.Bottom

        SplitScreen.Dock = DockStyle.Fill
        SplitScreen.Panel1Collapsed = False
        SplitScreen.Panel2Collapsed = True

        SplitView.Dock = DockStyle.Fill
        SplitView.Panel2Collapsed = True
        SplitView.Orientation = Orientation.Horizontal

        pnlContent.Dock = DockStyle.Fill

        SetViewMode()

    End Sub

    ''' <summary>
    ''' Creates a DocView that fills the given panel, gives it a back-reference to this viewer,
    ''' copies the zoom-to-width setting and subscribes every handler. The result is returned as an
    ''' iDocView.
    ''' </summary>
    Private Function AddViewer(ByVal Panel As Control) As JalneVan.Interfaces.iDocView
        AddViewer = Nothing

        Dim rocv As New DocView
        Panel.Controls.Add(rocv)
        rocv.BringToFront()

        rocv.Dock = DockStyle.Fill

        rocv.DocumentViewer = Me

        rocv.InitZoomToWidth = m_InitZoomToWidth

        'Wire up the events
        AddHandler rocv.DocumentShowComplete, AddressOf Event_DocumentShowComplete
        AddHandler rocv.DocumentShowError, AddressOf Event_DocumentShowError
        AddHandler rocv.DocumentShowStart, AddressOf Event_DocumentShowStart
        AddHandler rocv.DocView_DocumentSave, AddressOf Event_DocView_DocumentSave

        AddHandler rocv.StatusChanged, AddressOf Event_StatusChanged
        AddHandler rocv.MouseWheelMove, AddressOf Event_ZoomWheel
        AddHandler rocv.AnnotationSelected, AddressOf Event_AnnotationSelected
        AddHandler rocv.GotFocus, AddressOf Event_GotFocus
        AddHandler rocv.DocumentClosing, AddressOf Event_DocumentClosing

        AddHandler rocv.FB_AnnotationBurnIn_After, AddressOf Event_DocView_AnnotationBurnIn_After
        AddHandler rocv.FB_AnnotationBurnIn_Before, AddressOf Event_DocView_AnnotationBurnIn_Before
        AddHandler rocv.FB_FillAnnotations_After, AddressOf Event_DocView_FillAnnotations_After
        AddHandler rocv.FB_FillAnnotations_Before, AddressOf Event_DocView_FillAnnotations_Before
        AddHandler rocv.FB_FillDividers_After, AddressOf Event_DocView_FillDividers_After
        AddHandler rocv.FB_FillDividers_Before, AddressOf Event_DocView_FillDividers_Before
        AddHandler rocv.FB_GetBitMap_After, AddressOf Event_DocView_GetBitMap_After
        AddHandler rocv.FB_GetBitMap_Before, AddressOf Event_DocView_GetBitMap_Before
        AddHandler rocv.FB_PopulateDocument_After, AddressOf Event_DocView_PopulateDocument_After
        AddHandler rocv.FB_PopulateDocument_Before, AddressOf Event_DocView_PopulateDocument_Before
        AddHandler rocv.FB_SaveDocToTempFolder_After, AddressOf Event_DocView_SaveDocToTempFolder_After
        AddHandler rocv.FB_SaveDocToTempFolder_Before, AddressOf Event_DocView_SaveDocToTempFolder_Before
        AddHandler rocv.FB_SetTempFolder_Before, AddressOf Event_DocView_SetTempFolder_Before
        AddHandler rocv.FB_RightClick, AddressOf Event_DocView_RightClick
        AddHandler rocv.DocViewPluginQuery, AddressOf Event_DocViewPluginQuery
        AddHandler rocv.LogPoint, AddressOf LogPoint_Int
        AddHandler rocv.FB_ImagePaint, AddressOf Event_DocView_ImagePaint

        ' Removing before adding keeps at most one DocumentClosing2 subscription on the pane. A
        ' RemoveHandler call for a handler that is not attached does nothing.
        RemoveHandler rocv.DocumentClosing2, AddressOf Event_DocumentClosing2
        AddHandler rocv.DocumentClosing2, AddressOf Event_DocumentClosing2

        Return rocv

    End Function

    ''' <summary>
    ''' Must mirror AddViewer exactly, so any handler added there needs a matching removal here.
    ''' DocViewPluginQuery and DocumentClosing2 are reached through DirectCast, so a control that is
    ''' not a DocView throws InvalidCastException.
    ''' </summary>
    Private Sub RemoveViewer(ByVal ViewerControl As JalneVan.Interfaces.iDocView)

        RemoveHandler ViewerControl.DocumentShowComplete, AddressOf Event_DocumentShowComplete
        RemoveHandler ViewerControl.DocumentShowError, AddressOf Event_DocumentShowError
        RemoveHandler ViewerControl.DocumentShowStart, AddressOf Event_DocumentShowStart
        RemoveHandler ViewerControl.DocView_DocumentSave, AddressOf Event_DocView_DocumentSave
        RemoveHandler ViewerControl.StatusChanged, AddressOf Event_StatusChanged
        RemoveHandler ViewerControl.MouseWheelMove, AddressOf Event_ZoomWheel
        RemoveHandler ViewerControl.AnnotationSelected, AddressOf Event_AnnotationSelected
        RemoveHandler ViewerControl.GotFocus, AddressOf Event_GotFocus
        RemoveHandler ViewerControl.DocumentClosing, AddressOf Event_DocumentClosing

        RemoveHandler ViewerControl.FB_AnnotationBurnIn_After, AddressOf Event_DocView_AnnotationBurnIn_After
        RemoveHandler ViewerControl.FB_AnnotationBurnIn_Before, AddressOf Event_DocView_AnnotationBurnIn_Before
        RemoveHandler ViewerControl.FB_FillAnnotations_After, AddressOf Event_DocView_FillAnnotations_After
        RemoveHandler ViewerControl.FB_FillAnnotations_Before, AddressOf Event_DocView_FillAnnotations_Before
        RemoveHandler ViewerControl.FB_FillDividers_After, AddressOf Event_DocView_FillDividers_After
        RemoveHandler ViewerControl.FB_FillDividers_Before, AddressOf Event_DocView_FillDividers_Before
        RemoveHandler ViewerControl.FB_GetBitMap_After, AddressOf Event_DocView_GetBitMap_After
        RemoveHandler ViewerControl.FB_GetBitMap_Before, AddressOf Event_DocView_GetBitMap_Before
        RemoveHandler ViewerControl.FB_PopulateDocument_After, AddressOf Event_DocView_PopulateDocument_After
        RemoveHandler ViewerControl.FB_PopulateDocument_Before, AddressOf Event_DocView_PopulateDocument_Before
        RemoveHandler ViewerControl.FB_SaveDocToTempFolder_After, AddressOf Event_DocView_SaveDocToTempFolder_After
        RemoveHandler ViewerControl.FB_SaveDocToTempFolder_Before, AddressOf Event_DocView_SaveDocToTempFolder_Before
        RemoveHandler ViewerControl.FB_SetTempFolder_Before, AddressOf Event_DocView_SetTempFolder_Before
        RemoveHandler ViewerControl.FB_RightClick, AddressOf Event_DocView_RightClick
        RemoveHandler DirectCast(ViewerControl, DocView).DocViewPluginQuery, AddressOf Event_DocViewPluginQuery
        RemoveHandler ViewerControl.FB_ImagePaint, AddressOf Event_DocView_ImagePaint
        RemoveHandler ViewerControl.LogPoint, AddressOf LogPoint_Int

        ' Removing the timer handlers here means that unhooking either pane also stops the timers
        ' from reaching their handlers.
        RemoveHandler tmrShowData.Tick, AddressOf tmrShowData_Tick
        RemoveHandler tmrShowDoc.Tick, AddressOf tmrShowDoc_Tick

        RemoveHandler DirectCast(ViewerControl, Viewers.DocView).DocumentClosing2, AddressOf Event_DocumentClosing2
    End Sub

    Private Sub Event_DocView_DocumentSave()
        SaveDocument()
    End Sub

    ''' <summary>
    ''' Settings are read before the panes are built. Pane 1 starts active with zoom bar 1 and
    ''' TrackBar1, and pane 2 starts inactive.
    ''' </summary>
    Private Sub InitViewer()
        GetSettings()

        m_DocView1 = AddViewer(SplitView.Panel1)
        m_DocView2 = AddViewer(SplitView.Panel2)

        ' Both panes take focus when hovered, so the active pane follows the mouse between the
        ' split views.
        m_DocView1.FocusOnHover = True
        m_DocView2.FocusOnHover = True

        m_CurrentDocView = m_DocView1
        m_InactiveDocView = m_DocView2
        m_CurrentDocPanel = pnlZoomBar1
        m_CurrentDocTrackBar = TrackBar1
        ' Switching focus explicitly puts the viewer's focus handling in line with the chosen
        ' starting pane before any document work happens.
        SwitchViewerFocus(m_CurrentDocView)
        pnlTasks.Dock = DockStyle.Fill

        Try
            If (m_Document IsNot Nothing) Then

                ' The business object comes from the document's parent chain, and Print later uses
                ' it for its audit log. A failed cast or lookup is swallowed by the empty Catch.
                m_FBBusiness = DirectCast(m_Document.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)

                ' The file is looked up by the document's FileID, and the project by that file's
                ' ProjectID only when a file was found.
                m_File = DirectCast(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, m_Document.FileID), File)
                If (m_File IsNot Nothing) Then
                    m_Project = DirectCast(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, m_File.ProjectID), Project)
                End If
            End If
        Catch
        End Try

        ' The block above leaves m_Project unchanged when there is no document, no file, or a
        ' lookup throws, so it may still be Nothing here.
        If m_Project IsNot Nothing Then CheckLineItemProject(m_Project.ProjectID)

    End Sub

#End Region

End Class
End Namespace
