' Backs the template setup form with properties over its editing state, and handles the form's
' events: closing, page changes in the viewer, status reporting, the save, cancel and ok buttons,
' and TWAIN scanning. CurrentTemplateScreenMode picks the save path. In MatchingValues mode,
' matching values and variables are saved. In any other mode, index fields are saved, and closing
' is refused if that save fails. Index zones are redrawn from m_IndexZones whenever the viewer
' changes page. Pages from the scanner are appended one at a time to the m_MultipageBitmap array.
Option Explicit On

Imports JalneVan.ImageConversion
Imports System.ComponentModel
Imports JalneVan.Viewers
Imports JalneVan.Interfaces
Imports System.Management.Automation
Imports System.Management
Imports JalneVan.ImageConversion.ImageUtil
Imports JalneVan.AWS.Textract
Imports JalneVan.Core.BLL.BLLHelpers
Imports JalneVan.Scanning

Namespace UI.Forms

Partial Public Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

#Region "Fields"
#Region "Variables"

#Region "Strings"

#End Region

#Region "Integers"

#End Region

#Region "Doubles"

#End Region

#Region "Objs"
    Property RegKeyProject() As String
        Get
            Return m_RegKey_Project
        End Get
        Set(ByVal Value As String)
            m_RegKey_Project = Value
        End Set
    End Property

    Friend Property IndexZoneToEdit() As IndexZone
        Get
            Return m_IndexZoneToEdit
        End Get
        Set(ByVal value As IndexZone)
            m_IndexZoneToEdit = value
        End Set
    End Property

    Friend Property MatchingValueDynamicToEdit() As MatchingValueDynamic
        Get
            Return m_MatchingValueDynamicToEdit
        End Get
        Set(value As MatchingValueDynamic)
            m_MatchingValueDynamicToEdit = value
        End Set
    End Property

    Public Property MatchingValueDynamicNameToEdit() As String
        Get
            Return m_MatchingValueDynamicNameToEdit
        End Get
        Set(value As String)
            m_MatchingValueDynamicNameToEdit = value
        End Set
    End Property

    Friend Property IndexZoneNameToEdit() As String
        Get
            Return m_IndexZoneName
        End Get
        Set(value As String)
            m_IndexZoneName = value
        End Set
    End Property

    Friend Property CurrentTemplate() As Template
        Get
            Return m_ZonalOCRTemplate
        End Get
        Set(value As Template)
            m_ZonalOCRTemplate = value
        End Set
    End Property

    Property RegexPatterns() As FBRegexPatternCollection
        Get
            Return m_RegexPatterns
        End Get
        Set(ByVal Value As FBRegexPatternCollection)
            m_RegexPatterns = Value
        End Set
    End Property

    ''' <summary>
    ''' Set from DocView1.CurrentPage when the thumbnail selection changes, then compared with the
    ''' page of the selected annotation.
    ''' </summary>
    Friend Property ZonePage As Integer
        Get
            Return _zonePage
        End Get
        Set(value As Integer)
            _zonePage = value
        End Set
    End Property

    Friend Property CurrentTemplateScreenMode As Integer
        Get
            Return m_CurrentTemplateScreen
        End Get
        Set(value As Integer)
            m_CurrentTemplateScreen = value
        End Set

    End Property
#End Region

#Region "Bools"
#End Region

#Region "Dims"
    Property SplitterDistance() As Integer
        Get
            Return m_SplitterDistance
        End Get
        Set(ByVal Value As Integer)
            m_SplitterDistance = Value
        End Set

    End Property

    Property CurrentOperation() As FBEnumerations.Operation
        Get
            Return m_CurrentOperation
        End Get
        Set(ByVal Value As FBEnumerations.Operation)
            m_CurrentOperation = Value
        End Set
    End Property

#End Region


#End Region
#End Region

#Region "EventsAndHandlers"

    ''' <summary>
    ''' Validates and saves before the form closes; setting e.Cancel keeps it open.
    ''' </summary>
    Private Sub frmCombineTemplateSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A view-only operation closes without any validation or saving.
        If Me.CurrentOperation = FBEnumerations.Operation.View Then Exit Sub

        '#Field Level Unbound Indexing. If any of the required fields are not yet setup. Show related message
        If Me.CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.FieldsSetup Then
            Dim tmpFields = Me.CurrentProject.Fields
            Dim IndexZone As IndexZone
            Dim IsChecked As Boolean = False

            ' IsChecked stops the prompt from repeating: once the user answers Yes, later required
            ' fields without a zone are passed over.
            For Each ffield As Field In tmpFields
                If ffield.Required = True Then
                    IndexZone = FindIndexZoneInTempCollectionByFieldNumber(ffield.Number)

                    ' Templates marked as document types skip the required-field check entirely.
                    If IndexZone Is Nothing AndAlso IsChecked = False AndAlso CurrentTemplate.IsDocumentType = False Then
                        If MessageBox.Show("All required fields are not yet setup. Do you want to close without setting the required fields up?",
                                       m_AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            IsChecked = False
                            ' Answering No cancels the close, but the variables are still saved
                            ' first.
                            e.Cancel = True 'Don't close the form
                            SaveVariables()
                            Exit Sub
                        Else
                            IsChecked = True
                            SaveVariables()
                        End If
                    End If

                End If
            Next
        End If

        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.MatchingValues Then
            SaveMatchingValues()

        Else
            ' A failed index-field save blocks the close, so the cleanup and DialogResult below
            ' never run.
            If Not SaveIndexFields() Then
                e.Cancel = True
                Exit Sub
            End If

        End If

        Dim fld = Me.CurrentProject.Fields

        ' Fields found by the numbers -111 and -222 are taken out of the project's field
        ' collection before the form finishes closing.
        If fld.Count > 0 Then
            Dim AutofillField = fld.FindField(-111)
            If AutofillField IsNot Nothing Then fld.Remove(AutofillField)
            Dim SecCodeField = fld.FindField(-222)
            If SecCodeField IsNot Nothing Then fld.Remove(SecCodeField)
        End If

        ' Reports success to the code that showed the form.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Suppresses the viewer's message by clearing its text and cancelling it.
    ''' </summary>
    Private Sub DocView1_FB_DocView_DocSigs_MessageBox(ByRef Message As String, ByRef Cancel As Boolean) Handles DocView1.FB_DocView_DocSigs_MessageBox
        Cancel = True
        Message = String.Empty
    End Sub

    ''' <summary>
    ''' Runs when the viewer's thumbnail selection changes. It records the new page and sets
    ''' lstThumsChanged.
    ''' </summary>
    Private Sub lstThumbs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocView1.lstThumbsSelectedIndexChanged
        ZonePage = DocView1.CurrentPage
        lstThumsChanged = True

        ' If the selected annotation lies on a different page during field setup, the form
        ' switches to annotation edit mode and hides the resize handle, so the handle is not shown
        ' on the wrong page.
        If DocView1.CurrentAnnotation IsNot Nothing AndAlso
            CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.FieldsSetup AndAlso
            Not ZonePage = DocView1.CurrentAnnotation.Page Then
            SetViewMode(FBEnumerations.ViewModeEnum.AnnotationEdit)
            DocView1.picResize.Visible = False
            DocView1.Repaint()
        End If

        ' Every index zone is redrawn only when the document has active annotations; otherwise no
        ' repaint is made here.
        If DocView1.Document.Annotations.CountActive > 0 Then
            For Each i In m_IndexZones
                DrawIndexZone(i)
            Next
            DocView1.Repaint()
        End If

    End Sub

    ''' <summary>
    ''' Drives the status panel and the progress bar, whose range is fixed at 0 to 10.
    ''' </summary>
    Private Sub ShowOCRProcessMessage(ByVal Message As String, ByVal ProgressValue As Integer)

        prgStatus.Maximum = 10

        ' -1, or any value above 10, fills the bar. For example, 15 shows as 10 and 4 shows as 4.
        prgStatus.Value = IIf(ProgressValue = -1 Or ProgressValue > prgStatus.Maximum, 10, ProgressValue)

        ' Lets the form repaint the bar and status before the message is handled.
        Application.DoEvents()

        ' "DONE" and "AUTOCLOSE" are matched case-insensitively as commands; any other text is
        ' shown as a status message.
        If Message.ToUpper.Equals("DONE") Then
            ShowStatusPanel(True, False, True)

        ElseIf Message.ToUpper.Equals("AUTOCLOSE") Then
            ShowStatus(String.Empty)
            ShowStatusPanel(False, False, False)

        Else
            ShowStatusPanel(True, True, False)
            ShowStatus(Message)
        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Saving happens only in MatchingValues mode; in other modes the button does nothing.
        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.MatchingValues Then
            If CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.MatchingValues Then SaveMatchingValues()
            SaveVariables()
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal form, so FormClosing still runs its own save path
    ''' after this.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        If CurrentTemplateScreenMode = FBEnumerations.TemplateScreen.MatchingValues Then
            SaveMatchingValues()
            SaveVariables()
        End If

        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the option is checked and when it is unchecked, so either
    ''' change discards every dynamic matching value, every annotation and the current edit
    ''' selection.
    ''' </summary>
    Private Sub radKeywordOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radKeywordOnly.CheckedChanged

        m_MatchingValuesDynamic.Clear()
        If DocView1.Document IsNot Nothing Then DocView1.Document.Annotations.Clear()
        m_MatchingValueDynamicNameToEdit = String.Empty
        m_MatchingValueDynamicToEdit = Nothing

        ctlFieldSetupControl.ResetSetup()

        DocView1.Repaint()

    End Sub


    ''' <summary>
    ''' Stops polling, then returns the viewer to the template's document in indexing mode with the
    ''' status panel hidden.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        FBFunctions.SwitchOffPollingTimer()

        ShowDocument(CurrentTemplate.TemplateMap.Document)
        SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
        ShowStatusPanel(False, False, False)
        btnCancel.Visible = True
    End Sub

    ''' <summary>
    ''' Clears the status text and returns to the template document in indexing mode, then hides
    ''' itself until shown again.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        pnlStatus.Hide()
        ShowStatus("")
        ShowDocument(CurrentTemplate.TemplateMap.Document)
        SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
        ShowStatusPanel(False, False, False)
        btnOk.Visible = False
    End Sub

    Private _OCRDownloadProgress As Integer

    Private Sub btnScan_ButtonClick(sender As Object, e As System.EventArgs) Handles btnScan.ButtonClick
        ' Scanned pages arrive one by one through the PageScanned handler below.
        m_TwainScan.ScanPages(True, -1)
    End Sub

    Private Sub mnuScanWithDialog_Click(sender As Object, e As System.EventArgs) Handles mnuScanWithDialog.Click
        ' Mirrors the menu item's check state into the flag the scanner code reads.
        m_ScanWithDialog = mnuScanWithDialog.Checked
    End Sub


    Private Sub InitScanner()

        ' Binds the scanner to this form's window handle.
        m_TwainScan.Init(Me.Handle)

    End Sub

    Private Sub m_TwainScan_PageScanned(ByVal PageBitMap As Bitmap) Handles m_TwainScan.PageScanned

        ' Grows the array by one slot before storing the cloned page. For example, UBound 2
        ' becomes 3 and the page goes at index 3.
        ReDim Preserve m_MultipageBitmap(UBound(m_MultipageBitmap) + 1)
        Try
            m_MultipageBitmap(UBound(m_MultipageBitmap)) = PageBitMap.Clone
        Catch ex As Exception
            ' If cloning fails, the added slot is removed again, so no empty entry remains. In the
            ' example, UBound goes back to 2.
            ReDim Preserve m_MultipageBitmap(UBound(m_MultipageBitmap) - 1)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Declared WithEvents so this partial class can handle events raised by the status panel and
    ''' its controls.
    ''' </summary>
    Public WithEvents pnlStatus As System.Windows.Forms.Panel
    Public WithEvents lblProgress As System.Windows.Forms.Label
    Public WithEvents prgStatus As System.Windows.Forms.ProgressBar
End Class

End Namespace
