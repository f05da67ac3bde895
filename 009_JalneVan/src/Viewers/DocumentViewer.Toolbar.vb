' Loads and saves the document viewer's per-user settings under a current-user registry key. It
' also keeps the toolbar, side panels and document details in step with the loaded document, the
' security group, the project and the toolbar display flags. GetSettings treats stored "1" and "0"
' strings as flags and seeds fields and panel buttons, while SaveSettings writes back only the
' panel toggles and splitter positions. SetToolbarDisplay first enables and shows the controls,
' then each later rule can only switch enabled states off, and it ends by raising the
' annotation-visibility event. The click handlers hand off to viewer methods, and the three
' view-mode buttons stay mutually exclusive through their CheckStateChanged handlers.
Option Explicit On
Option Infer Off

Imports System.IO

Imports JalneVan.Core.Models
Imports JalneVan.Core.Extensions
Imports JalneVan.Viewers.Classes
Imports JalneVan.Viewers.Shared
Imports JalneVan.Imaging

Namespace Viewers
    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements Interfaces.Viewers.iDocumentViewer
        Implements Interfaces.Viewers.iViewerEvents

        ''' <summary>
        ''' Each flag is first set to its built-in value and then overridden by the registry string.
        ''' Most flags change only on an exact "0" or "1", so any other stored text keeps the
        ''' built-in value.
        ''' </summary>
        Private Sub GetSettings()

            Dim strTemp As String = String.Empty

            '.Initialize SavePrompt
            m_SavePrompt = True
            ' Only an exact "0" turns the prompt off. An absent value, "1" or any other text
            ' leaves it on.
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SavePrompt", "1"))
            If strTemp = "0" Then m_SavePrompt = False

            '.Initialize CheckQueuePrompt
            m_CheckQueuePrompt = True
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-CheckQueuePrompt", "1"))
            If strTemp = "0" Then m_CheckQueuePrompt = False

            '.Initialize ConvertCOLDToTIFF
            m_ConvertCOLDToTIFF = False
            ' The default passed is "1", so a missing value turns the conversion on, as does an
            ' absent key. The False assigned above holds only when something other than "1" is
            ' stored.
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ConvertCOLDToTIFF", "1"))
            If String.IsNullOrEmpty(strTemp) Then strTemp = "1"
            If strTemp = "1" Then m_ConvertCOLDToTIFF = True

            '.Initialize ZoomBar
            m_ZoomBar = False
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ZoomBar", "0"))
            If strTemp = "1" Then m_ZoomBar = True

            '.Initialize ShowViewerGuide
            m_ShowViewerGuide = False
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-ShowViewerGuide", "0"))
            If strTemp = "1" Then m_ShowViewerGuide = True
            ' Both document views get the same guide setting. Each assignment is wrapped on its
            ' own, so a failure on the first view still lets the second be set.
            Try : m_DocView1.ShowViewerGuide = m_ShowViewerGuide : Catch ex As Exception : End Try
            Try : m_DocView2.ShowViewerGuide = m_ShowViewerGuide : Catch ex As Exception : End Try

            '.Initialize DownloadTimeout
            m_DownloadTimeout = 3
            ' The registry default here is "1", not 3, so a missing value under an existing key
            ' gives a timeout of 1. The 3 holds only when the key itself is absent or the stored
            ' text is not numeric.
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadTimeout", "1"))
            Try
                ' IsNumeric accepts forms such as "2.5", which CInt rounds to 2. A number too
                ' large for Integer throws here and the Catch leaves the 3 in place.
                If IsNumeric(strTemp) Then m_DownloadTimeout = CInt(strTemp)
            Catch ex As Exception
            End Try

            '.Initialize DownloadThreshold
            m_DownloadThreshold = 0
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-DownloadThreshold", "0"))
            Try
                ' Same pattern as the timeout: a missing value gives 0, and non-numeric or
                ' overflowing text also leaves 0.
                If IsNumeric(strTemp) Then m_DownloadThreshold = CInt(strTemp)
            Catch ex As Exception
            End Try

            '.Initialize Panels Show
            m_PanelsRemember = False
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "PanelsRemember", "0"))
            If strTemp = "1" Then m_PanelsRemember = True
            ' Panel toggles and splitter positions are restored only when PanelsRemember is "1".
            ' Otherwise the panel buttons and split fields keep whatever state they already had.
            If m_PanelsRemember Then
                '.Initialize Panels Notes
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowNotes", "0"))
                ' A button is only ever checked here, never unchecked, so a stored "0" leaves a
                ' button that was already checked still checked.
                If strTemp = "1" Then btnPanelNotes.Checked = True
                '.Initialize Panels Info
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowInfo", "0"))
                If strTemp = "1" Then btnPanelInfo.Checked = True
                '.Initialize Panels Signatures
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowSig", "0"))
                If strTemp = "1" Then btnPanelSig.Checked = True
                '.Initialize Panels Revisions
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRev", "0"))
                If strTemp = "1" Then btnPanelRev.Checked = True
                '.Initialize Panels Relations
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRel", "0"))
                If strTemp = "1" Then btnPanelRel.Checked = True
                '.Initialize Panels RelatedFiles
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRelFiles", "0"))
                If strTemp = "1" Then btnPanelRelFiles.Checked = True
                '.Initialize Panels Split
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitScreenDistance", "0"))
                ' A stored 0 is treated as "nothing saved" and leaves the field unchanged, so a
                ' real splitter position of 0 is never restored. SaveSettings stores the height of
                ' Panel2 under this name, not a SplitterDistance, so whatever applies this field
                ' must read it as a panel height.
                If strTemp <> "0" Then mSplitScreenDistance = CInt(strTemp)
                '.Initialize Panels Split
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitBottomLineDistance", "0"))
                If strTemp <> "0" Then mSplitBottomLineDistance = CInt(strTemp)
                '.Initialize Panels Split
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitNotesInfoDistance", "0"))
                If strTemp <> "0" Then mSplitNotesInfoDistance = CInt(strTemp)
                '.Initialize Panels Split
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitSigRevRelDistance", "0"))
                If strTemp <> "0" Then mSplitSigRevRelDistance = CInt(strTemp)
                '.Initialize Panels Split
                strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitSigRevDistance", "0"))
                If strTemp <> "0" Then mSplitSigRevDistance = CInt(strTemp)
            End If

            '.Initialize ZoomToWidth
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-InitZoomToWidth", "1"))
            ' Only ever cleared here, never set to True, so the field's prior value stands unless
            ' "0" is stored.
            If strTemp = "0" Then m_InitZoomToWidth = False

            '.Initialize Disable ConfirmationPrompt
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableConfirmationPrompt", "0"))
            ' Unlike the flags above, this one is assigned on both branches, so it always reflects
            ' the registry: "1" disables the prompt and anything else enables it.
            If strTemp = "1" Then
                m_DisableConfirmationPrompt = True
            Else
                m_DisableConfirmationPrompt = False
            End If

            ' Exclude this setting from Smart Client with flag    
            strTemp = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "DisableViewerTabToolTips", "0"))
            ' The tooltip switch is applied straight to the bottom strip rather than kept in a
            ' field, so it takes effect as soon as this method runs.
            If strTemp = "1" Then
                BottomToolStrip.ShowItemToolTips = False
            Else
                BottomToolStrip.ShowItemToolTips = True
            End If

            '.Initialize Email To PDF File
            m_EmailToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFEmail", "0"))

            '.Initialize Export PDF
            m_ExportToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFExport", "0"))

            '.Initialize Scan to PDF
            m_ScanToPDF = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFScan", "0"))


            ' Runs last, after every setting above has been read into its field.
            CheckViewerLogging()

        End Sub

        ''' <summary>
        ''' Writes only the six panel toggles and five split positions, each as "1"/"0" or a number
        ''' string, in the forms GetSettings reads back. The prompt, zoom, download and PDF values
        ''' are not written here. These values are written whether or not PanelsRemember is set, and
        ''' GetSettings ignores them unless it is "1".
        ''' </summary>
        Private Sub SaveSettings()

            '.Save Panels Notes
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowNotes", IIf(btnPanelNotes.Checked, "1", "0"))
            '.Save Panels Info
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowInfo", IIf(btnPanelInfo.Checked, "1", "0"))
            '.Save Panels Signatures
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowSig", IIf(btnPanelSig.Checked, "1", "0"))
            '.Save Panels Revisions
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRev", IIf(btnPanelRev.Checked, "1", "0"))
            '.Save Panels Relations
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRel", IIf(btnPanelRel.Checked, "1", "0"))
            '.Save Panels Related Files
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PanelsShowRelFiles", IIf(btnPanelRelFiles.Checked, "1", "0"))
            '.Save Panels Split
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitScreenDistance", SplitScreen.Panel2.Height.ToString)
            '.Save Panels Split
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitBottomLineDistance", SplitBottomLine.SplitterDistance.ToString)
            '.Save Panels Split
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitNotesInfoDistance", SplitNotesInfo.SplitterDistance.ToString)
            '.Save Panels Split
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitSigRevRelDistance", SplitSigRevRel.SplitterDistance.ToString)
            '.Save Panels Split
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-SplitSigRevDistance", SplitSigRev.SplitterDistance.ToString)

        End Sub

        ''' <summary>
        ''' Refreshes the info, signature, revision and related-file sections, then either clears
        ''' the notes, ID and panels or fills them from the current document. Each section call sits
        ''' in its own Try, so an exception in one section does not stop the sections after it.
        ''' </summary>
        Private Sub SetDocStuff(Optional ClearOnly As Boolean = False)

            '.Document Information
            Try
                SetDocInfo(ClearOnly)
            Catch ex As Exception
            End Try

            '.Document Signatures
            Try
                SetDocSig(ClearOnly)
            Catch ex As Exception
            End Try

            '.Document Revisions
            Try
                SetDocRevs(ClearOnly)
            Catch ex As Exception
            End Try

            '.Document Related File
            Try
                SetDocRel(ClearOnly)
            Catch ex As Exception
            End Try

            ' With ClearOnly the text fields are blanked and both workflow and record-notification
            ' panels are hidden, whether or not a document is loaded.
            If ClearOnly Then
                txtDocNotes.Text = String.Empty
                lblDocID.Text = String.Empty
                pnlWorkflow.Visible = False
                pnlRecordNotification.Visible = False
            Else
                ' Without a document and without ClearOnly, the method leaves the notes, ID and
                ' panels exactly as they were.
                If m_Document Is Nothing Then Exit Sub
                SetRecordNotification(ClearOnly)
                SetWorkflow()
                If Not m_Document Is Nothing Then
                    txtDocNotes.Text = m_Document.Notes
                    ' The ID is shown in parentheses, so a DocumentID of 42 displays as "(42)".
                    lblDocID.Text = "(" & m_Document.DocumentID.ToString & ")"
                Else
                    txtDocNotes.Text = String.Empty
                    lblDocID.Text = String.Empty
                    pnlWorkflow.Visible = False
                End If
            End If

        End Sub

        ''' <summary>
        ''' Passes the main tool strip out through an event so a handler outside this class can
        ''' adjust its items.
        ''' </summary>
        Private Sub SetMenus()

            RaiseEvent FB_SetToolbar(ToolStrip1)

        End Sub

        ''' <summary>
        ''' Decides whether annotations, notes and annotation mode must be blocked. A file lock
        ''' always counts. A document lock counts only when the project's locking rights are above
        ''' PartialDocumentLock. The read-only flag forces True regardless of either lock. With no
        ''' document loaded it returns False before any lock is checked.
        ''' </summary>
        Private Function IsDocumentFullyLockedOrReadOnly() As Boolean

            If m_Document Is Nothing Then Return False

            If m_File.LockedBy <> 0 Then Return True

            Dim result As Boolean = False
            If m_Document.LockedBy <> 0 Then
                If Not m_Project Is Nothing AndAlso m_Project.LockingRights > FBEnumerations.LockingRights.PartialDocumentLock Then
                    result = True
                End If
            End If

            ' Equivalent to _isReadOnlyDocument OrElse result.
            Return If(_isReadOnlyDocument, True, result)

        End Function

        ''' <summary>
        ''' The value is computed once at the start and reused for annotation mode, saving notes and
        ''' the notes box, so all three agree for the same refresh.
        ''' </summary>
        Private Sub SetToolbarDisplay()

            Dim AllowAnnotationSave As Boolean = (Not IsDocumentFullyLockedOrReadOnly())

            ' Toolbar visibility is applied before the early exit below, so it takes effect even
            ' when no document is set.
            If Not ToolStrip1 Is Nothing Then ToolStrip1.Visible = m_ShowToolbar

            '.enabled all menus
            If Not btnSave Is Nothing Then btnSave.Enabled = True
            If Not AnnoSave Is Nothing Then AnnoSave.Enabled = True

            ' With no document the method stops after enabling save, leaving the remaining
            ' controls as the previous refresh set them and raising no annotation event.
            If Me.Document Is Nothing Then Exit Sub

            ' This only ever disables the strip; nothing in this method sets it back to enabled
            ' for a later document that is found.
            If Not Me.Document.IsDocumentFound Then ToolStrip1.Enabled = False

            If Not btnPrint Is Nothing Then
                '.enable disable menus based upon document
                If Me.Document.IsMasterSheet OrElse Me.Document.IsMultipageImage Then
                    btnPrint.Enabled = False
                Else
                    btnPrint.Enabled = True
                End If
            End If

            If Not btnEmail Is Nothing Then
                If Me.Document.IsMasterSheet Then
                    btnEmail.Enabled = False
                Else
                    btnEmail.Enabled = True
                End If
            End If

            If Not btnViewModePan Is Nothing Then btnViewModePan.Enabled = True
            If Not btnViewModeZoom Is Nothing Then btnViewModeZoom.Enabled = True
            If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Enabled = True
            If Not btnWorkflow Is Nothing Then btnWorkflow.Enabled = True
            ' Burn-in starts enabled only for an unlocked document, before the security rules can
            ' narrow it further.
            If Not AnnoBurnIn Is Nothing Then AnnoBurnIn.Enabled = m_Document IsNot Nothing AndAlso m_Document.LockedBy = 0

            If Not btnSave Is Nothing Then btnSave.Visible = True
            If Not AnnoSave Is Nothing Then AnnoSave.Visible = True
            If Not btnPrint Is Nothing Then btnPrint.Visible = True
            If Not btnEmail Is Nothing Then btnEmail.Visible = True
            If Not btnViewModePan Is Nothing Then btnViewModePan.Visible = True
            If Not btnViewModeZoom Is Nothing Then btnViewModeZoom.Visible = True
            If Not btnViewModeAnnotation Is Nothing Then btnViewModeAnnotation.Enabled = AllowAnnotationSave
            If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Visible = True
            ' Annotation display is reset to shown on every refresh, and the final state is
            ' broadcast at the end of the method.
            If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Checked = True
            If Not btnWorkflow Is Nothing Then btnWorkflow.Visible = True
            If Not AnnoBurnIn Is Nothing Then AnnoBurnIn.Visible = True

            If Not btnZoomIn Is Nothing Then btnZoomIn.Enabled = True
            If Not btnZoomOut Is Nothing Then btnZoomOut.Enabled = True
            If Not btnZoomHeight Is Nothing Then btnZoomHeight.Enabled = True
            If Not btnZoomWidth Is Nothing Then btnZoomWidth.Enabled = True

            If Not btnRotateLeft Is Nothing Then btnRotateLeft.Enabled = True
            If Not btnRotateRight Is Nothing Then btnRotateRight.Enabled = True

            If Not btnZoomIn Is Nothing Then btnZoomIn.Visible = True
            If Not btnZoomOut Is Nothing Then btnZoomOut.Visible = True
            If Not btnZoomHeight Is Nothing Then btnZoomHeight.Visible = True
            If Not btnZoomWidth Is Nothing Then btnZoomWidth.Visible = True

            If Not btnRotateLeft Is Nothing Then btnRotateLeft.Visible = True
            If Not btnRotateRight Is Nothing Then btnRotateRight.Visible = True

            '.SET BY SECURITY
            If Not m_AppliedGroup Is Nothing Then
                If Not m_AppliedGroup.DocEdit Then btnSave.Enabled = False
                If Not m_AppliedGroup.AddAndSaveAnnotations Then AnnoSave.Enabled = False
                If Not m_AppliedGroup.DocPrint Then btnPrint.Enabled = False
                If Not m_AppliedGroup.DocSend Then btnEmail.Enabled = False
                ' Annotation mode is removed only when the group allows neither temporary nor
                ' saved annotations. m_EnableAnnotations is cleared here but never set back to
                ' True in this method.
                If Not (m_AppliedGroup.AllowTemporaryAnnotations Or m_AppliedGroup.AddAndSaveAnnotations) Then
                    m_EnableAnnotations = False
                    btnViewModeAnnotation.Enabled = False
                End If
                If Not m_AppliedGroup.BurnInAnnotations Then AnnoBurnIn.Enabled = False
                If Not m_AppliedGroup.ShowHideAnnotations Then btnShowHideAnnotation.Enabled = False
                If Not m_AppliedGroup.WorkFlowInit Then btnWorkflow.Enabled = False
            End If

            '.Check Project Flag for Adhoc Routing
            If Not m_Project Is Nothing AndAlso Not m_Project.EnableAdhocRouting Then
                btnWorkflowUser.Enabled = False
            End If

            '.Check LockingRight before allowing edit
            If Not picSaveNotes Is Nothing Then
                picSaveNotes.Enabled = AllowAnnotationSave
            End If

            ' Without the business object nothing can be saved or routed, so save, annotation
            ' save, note save and workflow are all turned off.
            If m_FBBusiness Is Nothing Then
                btnSave.Enabled = False
                AnnoSave.Enabled = False
                picSaveNotes.Enabled = False
                btnWorkflow.Enabled = False
            End If

            '.NO DOCUEMNT AVAILABLE SO DISBALE EVERYTHING
            If m_Document Is Nothing OrElse (Not m_Document.IsImage And Not m_Document.IsText) Then
                btnZoomIn.Enabled = False
                btnZoomOut.Enabled = False
                btnZoomHeight.Enabled = False
                btnZoomWidth.Enabled = False
                btnViewModePan.Enabled = False
                btnViewModeZoom.Enabled = False
                btnViewModeAnnotation.Enabled = False
                btnShowHideAnnotation.Enabled = False
                btnShowHideAnnotation.Checked = False
            End If

            ' Rotation is offered only for single-page images: no document, a non-image or a
            ' multipage image disables both buttons.
            If m_Document Is Nothing OrElse (Not m_Document.IsImage) OrElse m_Document.IsMultipageImage Then
                If Not btnRotateLeft Is Nothing Then btnRotateLeft.Enabled = False
                If Not btnRotateRight Is Nothing Then btnRotateRight.Enabled = False
            End If

            '.disable save if annotations not saveable
            If m_Document Is Nothing OrElse Not m_Document.CanSave Then
                If Not btnSave Is Nothing Then btnSave.Enabled = False
            End If

            '.disable workflow on prevision versions and master sheets
            If m_Document Is Nothing OrElse m_Document.IsMasterSheet Then
                If Not btnWorkflow Is Nothing Then btnWorkflow.Enabled = False
            End If

            If m_Document Is Nothing Then
                If Not btnSave Is Nothing Then btnSave.Enabled = False
                If Not AnnoSave Is Nothing Then AnnoSave.Enabled = False
                If Not btnZoomIn Is Nothing Then btnZoomIn.Enabled = False
                If Not btnZoomOut Is Nothing Then btnZoomOut.Enabled = False
                If Not btnZoomHeight Is Nothing Then btnZoomHeight.Enabled = False
                If Not btnZoomWidth Is Nothing Then btnZoomWidth.Enabled = False
                If Not btnRotateLeft Is Nothing Then btnRotateLeft.Enabled = False
                If Not btnRotateRight Is Nothing Then btnRotateRight.Enabled = False
                If Not btnViewModeAnnotation Is Nothing Then btnViewModeAnnotation.Enabled = False
                If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Enabled = False
                If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Checked = False
                If Not AnnoBurnIn Is Nothing Then AnnoBurnIn.Visible = False
            End If

            '.Set panel view mode
            If Not splitPanelNotes Is Nothing Then splitPanelNotes.Visible = m_ShowNotes
            If Not btnPanelNotes Is Nothing Then btnPanelNotes.Visible = m_ShowNotes
            If Not splitPanelInfo Is Nothing Then splitPanelInfo.Visible = m_ShowInfo
            If Not btnPanelInfo Is Nothing Then btnPanelInfo.Visible = m_ShowInfo
            If Not splitPanelSig Is Nothing Then splitPanelSig.Visible = m_ShowSignatures
            If Not btnPanelSig Is Nothing Then btnPanelSig.Visible = m_ShowSignatures

            If Not m_FileRelation Is Nothing Then
                btnPanelRelFiles.Visible = True
                splitPanelRelFiles.Visible = True
            Else
                btnPanelRelFiles.Visible = False
                splitPanelRelFiles.Visible = False
                btnPanelRelFiles.Checked = False
            End If

            If Not txtDocNotes Is Nothing Then txtDocNotes.Enabled = AllowAnnotationSave

            If Not btnOptions Is Nothing Then btnOptions.Visible = m_ShowToolbarOptions
            ' Save ends up enabled only when every earlier rule left it enabled, the save button
            ' is configured to show, the document is not read-only and is not locked. Because
            ' AndAlso stops at the first False, LockedBy is read only after the earlier checks
            ' pass.
            If Not btnSave Is Nothing Then btnSave.Enabled = (btnSave.Enabled AndAlso m_ShowToolbarSave AndAlso Not _isReadOnlyDocument AndAlso m_Document.LockedBy = 0)
            If Not btnPrint Is Nothing Then btnPrint.Visible = m_ShowToolbarPrint
            If Not btnEmail Is Nothing Then btnEmail.Visible = m_ShowToolbarEmail
            If Not btnWorkflow Is Nothing Then btnWorkflow.Visible = m_ShowToolbarWorkflow
            ' The separator after the file-action group shows if any of its five buttons is
            ' configured to show.
            If Not ToolStripSeparator2 Is Nothing Then ToolStripSeparator2.Visible = (m_ShowToolbarOptions Or m_ShowToolbarSave Or m_ShowToolbarPrint Or
                                                                                m_ShowToolbarEmail Or m_ShowToolbarWorkflow)

            If Not btnZoomIn Is Nothing Then btnZoomIn.Visible = m_ShowToolbarZoom
            If Not btnZoomOut Is Nothing Then btnZoomOut.Visible = m_ShowToolbarZoom
            If Not btnZoomWidth Is Nothing Then btnZoomWidth.Visible = m_ShowToolbarZoom
            If Not btnZoomHeight Is Nothing Then btnZoomHeight.Visible = m_ShowToolbarZoom
            If Not ToolStripSeparator4 Is Nothing Then ToolStripSeparator4.Visible = m_ShowToolbarZoom

            If Not btnRotateLeft Is Nothing Then btnRotateLeft.Visible = m_ShowToolbarRotate
            If Not btnRotateRight Is Nothing Then btnRotateRight.Visible = m_ShowToolbarRotate
            If Not ToolStripSeparator1 Is Nothing Then ToolStripSeparator1.Visible = m_ShowToolbarRotate

            If Not btnSplitHorizontal Is Nothing Then btnSplitHorizontal.Visible = m_ShowToolbarSplitScreen
            If Not btnSplitVertical Is Nothing Then btnSplitVertical.Visible = m_ShowToolbarSplitScreen
            If Not ToolStripSeparator6 Is Nothing Then ToolStripSeparator6.Visible = m_ShowToolbarSplitScreen

            If Not btnViewModeAnnotation Is Nothing Then btnViewModeAnnotation.Visible = m_ShowToolbarAnnotations
            If Not btnShowHideAnnotation Is Nothing Then btnShowHideAnnotation.Visible = m_ShowToolbarAnnotations
            If Not ToolStripSeparator12 Is Nothing Then ToolStripSeparator12.Visible = m_ShowToolbarAnnotations

            ' Without a workflow licence the button is hidden even when m_ShowToolbarWorkflow asks
            ' for it, because this check comes after that assignment.
            If Not FBBusiness.LicenseWorkFlow Then
                If Not btnWorkflow Is Nothing Then btnWorkflow.Visible = False
            End If

            ' Broadcasts the final checked state, which earlier steps may have cleared for
            ' documents that are missing, non-image or non-text.
            RaiseEvent FB_SetShowAnnotations(btnShowHideAnnotation.Checked)

        End Sub

        ''' <summary>
        ''' Sets the current document through the property and then redraws. The Reload argument is
        ''' not consulted.
        ''' </summary>
        Private Sub ShowDocumentInternal(Doc As Document, Reload As Boolean)
            Me.Document = Doc
            ShowData()
        End Sub

        '.Toolbar Clicks
        Private Sub btnOptions_Click(sender As Object, e As System.EventArgs) Handles btnOptions.Click
            ShowOptions()
        End Sub

        Private Sub btnRefresh_Click(sender As Object, e As System.EventArgs) Handles btnRefresh.Click
            RaiseEvent DocView_Refresh_Viewer()
        End Sub

        Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
            SaveDocument()
        End Sub

        Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click
            Print()
        End Sub

        Private Sub btnEmail_ButtonClick(sender As Object, e As System.EventArgs) Handles btnEmail.ButtonClick
            EmailDocument(False)
        End Sub

        Private Sub btnZoomWidth_Click(sender As Object, e As System.EventArgs) Handles btnZoomWidth.Click
            ZoomToWidth()
        End Sub

        Private Sub btnZoomHeight_Click(sender As Object, e As System.EventArgs) Handles btnZoomHeight.Click
            ZoomToHeight()
        End Sub

        Private Sub btnZoomIn_Click(sender As Object, e As System.EventArgs) Handles btnZoomIn.Click
            ' The zoom-in and zoom-out factors are reciprocals: 1.1 × (1 / 1.1) = 1, so one click
            ' each way gives a combined factor of 1, apart from Single rounding.
            ZoomTo(1.1F)
        End Sub

        Private Sub btnZoomOut_Click(sender As Object, e As System.EventArgs) Handles btnZoomOut.Click
            ZoomTo(CSng(1 / 1.1))
        End Sub

        Private Sub btnRotateLeft_Click(sender As Object, e As System.EventArgs) Handles btnRotateLeft.Click
            RotateLeft()
        End Sub

        Private Sub btnRotateRight_Click(sender As Object, e As System.EventArgs) Handles btnRotateRight.Click
            RotateRight()
        End Sub

        ''' <summary>
        ''' When one view-mode button becomes checked, it unchecks the other two. Their own handlers
        ''' then see an unchecked state and do nothing, so the changes do not loop.
        ''' </summary>
        Private Sub btnViewModeZoom_CheckStateChanged(sender As Object, e As System.EventArgs) Handles btnViewModeZoom.CheckStateChanged
            If btnViewModeZoom.Checked Then
                btnViewModePan.Checked = False
                btnViewModeAnnotation.Checked = False
            End If
        End Sub

        Private Sub btnViewModeZoom_Click(sender As Object, e As System.EventArgs) Handles btnViewModeZoom.Click
            ' Checking the button first fires the CheckStateChanged handler, so only this mode is
            ' checked by the time SetViewMode reads the buttons.
            btnViewModeZoom.Checked = True
            SetViewMode()
            HideAdvanceIndexingForm()
        End Sub

        Private Sub btnViewModePan_CheckStateChanged(sender As Object, e As System.EventArgs) Handles btnViewModePan.CheckStateChanged
            If btnViewModePan.Checked Then
                btnViewModeZoom.Checked = False
                btnViewModeAnnotation.Checked = False
            End If
        End Sub

        Private Sub btnViewModePan_Click(sender As Object, e As System.EventArgs) Handles btnViewModePan.Click
            btnViewModePan.Checked = True
            SetViewMode()
            HideAdvanceIndexingForm()
        End Sub

        Private Sub btnViewModeAnnotation_CheckStateChanged(sender As Object, e As System.EventArgs) Handles btnViewModeAnnotation.CheckStateChanged
            If btnViewModeAnnotation.Checked Then
                btnViewModeZoom.Checked = False
                btnViewModePan.Checked = False
            End If
        End Sub

        Private Sub btnViewModeAnnotation_Click(sender As Object, e As System.EventArgs) Handles btnViewModeAnnotation.Click
            btnViewModeAnnotation.Checked = True
            SetViewMode()
            HideAdvanceIndexingForm()
        End Sub

        Private Sub btnWorkflowRoute_Click(sender As Object, e As System.EventArgs) Handles btnWorkflowRoute.Click
            ' LockEventRaiser lets a listener veto routing. When it cancels, a message appears
            ' only if the listener supplied a string in Tag; any other Tag blocks the route
            ' silently.
            Dim args As JalneVan.FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)
            If args.Cancel Then
                If TypeOf args.Tag Is String Then
                    MessageBox.Show(CType(args.Tag, String), My.Resources.Document_Viewer_Locked, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                RouteDocumentRoute()
            End If
        End Sub

        Private Sub btnWorkflowUser_Click(sender As Object, e As System.EventArgs) Handles btnWorkflowUser.Click
            ' Uses the same lock veto as the route button, but continues to ad hoc routing when it
            ' is not cancelled.
            Dim args As JalneVan.FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)
            If args.Cancel Then
                If TypeOf args.Tag Is String Then
                    MessageBox.Show(CType(args.Tag, String), My.Resources.Document_Viewer_Locked, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                RouteDocumentAdhoc()
            End If
        End Sub

        ''' <summary>
        ''' Toggles annotation display by hand, because the checked state is set here rather than
        ''' through CheckOnClick. Showing annotations re-enables annotation mode only for documents
        ''' that are not locked or read-only. Hiding them also leaves annotation mode and disables
        ''' it, so annotations cannot be drawn while hidden.
        ''' </summary>
        Private Sub btnShowHideAnnotation_Click(sender As Object, e As System.EventArgs) Handles btnShowHideAnnotation.Click
            If btnShowHideAnnotation.Checked = False Then
                btnShowHideAnnotation.Checked = True
                btnViewModeAnnotation.Enabled = (Not IsDocumentFullyLockedOrReadOnly())
                If m_CurrentDocView IsNot Nothing Then
                    m_CurrentDocView.ShowAnnotations = True
                End If
            Else
                btnShowHideAnnotation.Checked = False
                btnViewModeAnnotation.Checked = False
                btnViewModeAnnotation.Enabled = False
                If m_CurrentDocView IsNot Nothing Then
                    m_CurrentDocView.ShowAnnotations = False
                End If
            End If
            ' The event and SetViewMode run after the toggle, so listeners and the view mode see
            ' the new state, including an annotation mode cleared by hiding.
            RaiseEvent FB_SetShowAnnotations(btnShowHideAnnotation.Checked)
            SetViewMode()
        End Sub

    End Class

End Namespace
