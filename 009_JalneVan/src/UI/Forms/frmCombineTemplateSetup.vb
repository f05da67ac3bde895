' Declares the state of a partial Windows Forms dialog class: its designer controls, a TWAIN
' scanning object, lists of dynamic matching values and index zones, the current template, OCR
' document and project, registry key strings, and two prompt texts with a timer, label, form
' reference and background worker beside them. Fields marked WithEvents let handlers in the class
' bind to the scanner, timer and worker events. The constructor builds the designer layout, and
' Dispose releases the designer's component container before handing disposal to the base form.
Imports JalneVan.Controls
Imports JalneVan.Data
Imports JalneVan.UI.Toolbox
Imports JalneVan.ProjectLink
Imports Aspose.Words
Imports System.Drawing.Text
Imports System.Web
Imports Aspose.Words.Saving
Imports Aspose.Words.Drawing
Imports Aspose.Words.Lists
Imports System.ComponentModel
Imports JalneVan.Scanning
Imports JalneVan.Scanning.TWAIN
Imports JalneVan.Viewers
Imports System.Drawing.Imaging
Imports Dynamsoft.DotNet.TWAIN
Imports JalneVan.Data.FixedTypes
Imports System.ServiceProcess

Namespace UI.Forms
Partial Public Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblFieldName As Label
    Friend WithEvents DocView1 As DocView
    Friend WithEvents mnuScanWithDialog As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents lblDimension As ToolStripStatusLabel
    Friend WithEvents DocViewToolBar As ToolStrip
    Friend WithEvents btnScan As ToolStripSplitButton
    Friend WithEvents btnCancel As Button
    Friend WithEvents mnuExcludeThisWord As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents pnlMatchingType As Panel
    Friend WithEvents radZonalKeyWord As RadioButton
    Friend WithEvents radKeywordOnly As RadioButton
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents btnSaveAndClose As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents btnOk As Button
    Friend WithEvents mnuConfigureZone As ContextMenuStrip
    Friend WithEvents Label1 As Label
    ''' <summary>
    ''' Created with the form, so handlers declared with Handles on it are attached from
    ''' construction and the scanner is never Nothing unless reassigned.
    ''' </summary>
    Private WithEvents m_TwainScan As New JalneVan.Scanning.TWAIN
    Private m_MatchingValueDynamicToEdit As MatchingValueDynamic = Nothing
    Private m_MatchingValueDynamicNameToEdit As String = String.Empty
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so code can add to or loop over them before any
    ''' data is loaded.
    ''' </summary>
    Private m_MatchingValuesDynamic As New List(Of MatchingValueDynamic)
    Private m_IndexZones As New List(Of IndexZone)
    Private m_ZonalOCRTemplate As Template = Nothing
    Private m_OCRDoc As JalneVan.Document = Nothing
    Public CurrentProject As JalneVan.Project = Nothing
    Private m_AppTitle As String = ""
    Public ProjectFolder As String = String.Empty
    Private m_ScanWithDialog As Boolean = True
    Private m_RegKey As String = ""
    ''' <summary>
    ''' The attribute marks this public field as not CLS-compliant, since an identifier starting
    ''' with an underscore is outside the CLS naming rules.
    ''' </summary>
    <System.CLSCompliant(False)>
    Public _zonePage As Integer
    Public lstThumsChanged As Boolean = False
    Private objDimensionFinder As New DimensionFinder
    <System.CLSCompliant(False)>
    Public _matchingValueZoneNameToEdit As String = String.Empty
    Private ctlFieldSetupControl As New ctlCombinedFieldSetup
    Private ctlActionControl As New ctlAction
    Public m_CurrentTemplateScreen As Integer
    Private m_IndexZoneToEdit As IndexZone = Nothing
    Public strRegExp As String = String.Empty
    Public m_IndexZoneName As String = String.Empty
    Private m_SplitterDistance As Integer = 0
    Private m_SplitterMinimize As Boolean = False
    Private m_OptionPDFToTiffConvert As Boolean = False
    Private m_RegKey_Project As String = ""
    ''' <summary>
    ''' Declared with upper bound 0, so the array holds one element, which is Nothing until a bitmap
    ''' is assigned.
    ''' </summary>
    Public m_MultipageBitmap(0) As Bitmap
    Private bSetZone As Boolean = False
    Public m_CurrentOperation As FBEnumerations.Operation
    Private bClearControls As Boolean = False
    Private oScriptEval As New ScriptEval
    Private m_RegexPatterns As FBRegexPatternCollection
    Private m_FBBBusiness As JalneVan.Business.Standard

    Private bForceClose As Boolean = False

    ''' <summary>
    ''' String.Format puts the two sentences into one prompt, separated by a blank line from the two
    ''' newlines in the format string.
    ''' </summary>
    Private ocrInstallMessage As String = String.Format("{0}" & Environment.NewLine & Environment.NewLine & "{1}", "No OCR installation found. Would you like to install OCR?", "WARNING: Central Administration will have to close after downloading the OCR engine to install.")
    Private UACEnabledMessage As String = "No OCR installation found." & Environment.NewLine & Environment.NewLine & "User Account Control (UAC) settings are turned ON. To install OCR engine, please turned OFF UAC settings and reopen Central Administration."
    ''' <summary>
    ''' The timer and label are created with the form, while the form reference stays Nothing until
    ''' it is assigned.
    ''' </summary>
    Private WithEvents ocrDownloadMessageTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private ocrDownloadMessage As System.Windows.Forms.Label = New System.Windows.Forms.Label()
    Private ocrDownloadForm As System.Windows.Forms.Form = Nothing

    ''' <summary>
    ''' WithEvents lets the class handle the worker's events through Handles clauses.
    ''' </summary>
    Private WithEvents backgroundWorker As BackgroundWorker = New BackgroundWorker()

    ''' <summary>
    ''' In VB, field initializers run before this body, so the objects created above already exist
    ''' when InitializeComponent builds the layout.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False, managed components are left alone and only the base class
            ' disposal runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
End Namespace
