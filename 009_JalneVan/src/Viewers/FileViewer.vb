' Declares the fields and events of the FileViewer viewer, a class that inherits BaseViewer and
' implements iFileViewer. Option Strict Off allows late binding and implicit narrowing conversions
' anywhere in this file. Most fields are per instance and start as Nothing or False until
' assigned. The cascade combo fields are Shared, so one list, one focused combo and one timer
' serve every open viewer at once.
Option Strict Off

#Region " Imports "

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Web

Imports JalneVan.Interfaces
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.BaseClass
Imports JalneVan.Configuration
Imports JalneVan.Preferences
Imports JalneVan.Settings
Imports JalneVan.Common
Imports JalneVan.Filer

Imports Core.Models
Imports Core.Extensions.FormsExtensions
Imports Core.Extensions.DateTimeExtensions


Imports LinkProps = ProjectLink.Framework.Properties
Imports ProjectLink.Framework
Imports ProjectLink.Framework.Utils

Imports AsposeCells = Aspose.Cells
Imports System.Data.Common

Imports JalneVan.Core.Records.DAL
Imports JalneVan.ImageViewer.Data
Imports JalneVan.ImageViewer.VintasoftEx.Scripting
Imports JalneVan.ImageViewer
Imports JalneVan.Extensions.MSOffice
Imports Core.Extensions.FileInfoExtensions
Imports JalneVan.Extensions.ExceptionExtensions
Imports JalneVan.Extensions.LoggingExtensions
Imports JalneVan.Extensions.ThreadingExtensions

#End Region

Namespace Viewers

#Region " Public Class: FileViewer "


    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    <System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.FolderBrowserDialog))>
    Partial Public Class FileViewer
        Inherits BaseViewer
        Implements JalneVan.Interfaces.Viewers.iFileViewer


        ''' <summary>
        ''' Designer-style container for non-visual components; it stays Nothing until something
        ''' assigns it.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

#Region "  General - Events    "

        ''' <summary>
        ''' Each event binds by Implements to the iFileViewer event of the same name. A handler
        ''' attached through an iFileViewer reference and one attached through a FileViewer
        ''' reference therefore land on the same event. The delegate types come from the interface,
        ''' so changing a signature means changing iFileViewer as well.
        ''' </summary>
        Public Event FB_PackagingPages_FileViewer As iFileViewer.FB_PackagingPages_FileViewerEventHandler Implements iFileViewer.FB_PackagingPages_FileViewer
        Public Event FB_ShowFilesComplete As iFileViewer.FB_ShowFilesCompleteEventHandler Implements iFileViewer.FB_ShowFilesComplete
        Public Event FB_FileSelected As iFileViewer.FB_FileSelectedEventHandler Implements iFileViewer.FB_FileSelected
        Public Event FB_DocSelected As iFileViewer.FB_DocSelectedEventHandler Implements iFileViewer.FB_DocSelected
        Public Event FB_DocExport As iFileViewer.FB_DocExportEventHandler Implements iFileViewer.FB_DocExport
        Public Event FB_DocExportComplete As iFileViewer.FB_DocExportCompleteEventHandler Implements iFileViewer.FB_DocExportComplete
        Public Event FB_DocPrint As iFileViewer.FB_DocPrintEventHandler Implements iFileViewer.FB_DocPrint
        Public Event FB_PrintingDocuments_Before As iFileViewer.FB_PrintingDocuments_BeforeEventHandler Implements iFileViewer.FB_PrintingDocuments_Before
        Public Event FB_PrintingDocuments_After As iFileViewer.FB_PrintingDocuments_AfterEventHandler Implements iFileViewer.FB_PrintingDocuments_After
        Public Event FB_EmailDocument_Before As iFileViewer.FB_EmailDocument_BeforeEventHandler Implements iFileViewer.FB_EmailDocument_Before
        Public Event FB_EmailDocument_After As iFileViewer.FB_EmailDocument_AfterEventHandler Implements iFileViewer.FB_EmailDocument_After
        Public Event FB_DocShell As iFileViewer.FB_DocShellEventHandler Implements iFileViewer.FB_DocShell
        Public Event FB_PageScanned_BMP As iFileViewer.FB_PageScanned_BMPEventHandler Implements iFileViewer.FB_PageScanned_BMP
        Public Event FB_PageScanned As iFileViewer.FB_PageScannedEventHandler Implements iFileViewer.FB_PageScanned
        Public Event FB_ScanBatchBegin As iFileViewer.FB_ScanBatchBeginEventHandler Implements iFileViewer.FB_ScanBatchBegin
        Public Event FB_ScanBatchComplete As iFileViewer.FB_ScanBatchCompleteEventHandler Implements iFileViewer.FB_ScanBatchComplete
        Public Event FB_PageImported As iFileViewer.FB_PageImportedEventHandler Implements iFileViewer.FB_PageImported
        Public Event FB_PageOCR_Before As iFileViewer.FB_PageOCR_BeforeEventHandler Implements iFileViewer.FB_PageOCR_Before
        Public Event FB_PageOCR_After As iFileViewer.FB_PageOCR_AfterEventHandler Implements iFileViewer.FB_PageOCR_After
        Public Event FB_Field_GotFocus As iFileViewer.FB_Field_GotFocusEventHandler Implements iFileViewer.FB_Field_GotFocus
        Public Event FB_Field_LostFocus As iFileViewer.FB_Field_LostFocusEventHandler Implements iFileViewer.FB_Field_LostFocus
        Public Event FB_SetRights As iFileViewer.FB_SetRightsEventHandler Implements iFileViewer.FB_SetRights
        Public Event FB_SetMenus As iFileViewer.FB_SetMenusEventHandler Implements iFileViewer.FB_SetMenus
        Public Event FB_Fields_Before As iFileViewer.FB_Fields_BeforeEventHandler Implements iFileViewer.FB_Fields_Before
        Public Event FB_Fields_After As iFileViewer.FB_Fields_AfterEventHandler Implements iFileViewer.FB_Fields_After
        Public Event FB_SetFileVisualValue As iFileViewer.FB_SetFileVisualValueEventHandler Implements iFileViewer.FB_SetFileVisualValue
        Public Event FB_GetSelectedDocuments_Before As iFileViewer.FB_GetSelectedDocuments_BeforeEventHandler Implements iFileViewer.FB_GetSelectedDocuments_Before
        Public Event FB_GetSelectedDocuments_After As iFileViewer.FB_GetSelectedDocuments_AfterEventHandler Implements iFileViewer.FB_GetSelectedDocuments_After
        Public Event FB_UnindexedDocumentAssign_Before As iFileViewer.FB_UnindexedDocumentAssign_BeforeEventHandler Implements iFileViewer.FB_UnindexedDocumentAssign_Before
        Public Event FB_UnindexedDocumentAssign_After As iFileViewer.FB_UnindexedDocumentAssign_AfterEventHandler Implements iFileViewer.FB_UnindexedDocumentAssign_After
        Public Event FB_UnindexedDocumentsView As iFileViewer.FB_UnindexedDocumentsViewEventHandler Implements iFileViewer.FB_UnindexedDocumentsView
#End Region

#Region "  General - Variables  "

#Region "Compliance Vars"

#End Region

        ''' <summary>
        ''' Friend, so other code in the same assembly can read or replace it. It is typed by the
        ''' iScanning interface rather than a concrete scanner and is Nothing until assigned.
        ''' </summary>
        Friend FBScanner As JalneVan.Interfaces.iScanning

#End Region

#Region "  General - Properties  "

        ''' <summary>
        ''' Nothing until a filter is assigned, so code that reads it must handle the unset case.
        ''' </summary>
        Private m_FileFilter As JalneVan.Filter.FileFilter
        ''' <summary>
        ''' A String field defaults to Nothing, not to an empty string, until a sort expression is
        ''' stored.
        ''' </summary>
        Private m_FileSortExpression As String

        ''' <summary>
        ''' Defaults to False when the viewer is constructed.
        ''' </summary>
        Private SetFocus As Boolean
#End Region

#Region " Sep/Div Save "

        ''' <summary>
        ''' Nothing until a document is stored here.
        ''' </summary>
        Private m_Document1 As Document

#End Region

#Region "  Code Template Variables "

#End Region


        ''' <summary>
        ''' Nothing until a record collection is assigned, so reads before that see no records.
        ''' </summary>
        Private recordOfCurrentDoc As RecordCollection

        ''' <summary>
        ''' Defaults to False until set.
        ''' </summary>
        Private multiPageBarcodePDf As Boolean

        ''' <summary>
        ''' Shared means one list for the whole AppDomain, not one per FileViewer. Any entry added
        ''' or removed through one viewer is seen by every other open viewer. The list is made where
        ''' it is declared, so it is never Nothing.
        ''' </summary>
        Public Shared cascadeDataSets As New List(Of DataSet)
        ''' <summary>
        ''' Shared, so only one combo is remembered across all viewers. Whichever viewer assigns it
        ''' last replaces the combo stored by any other viewer, and the stored control stays
        ''' referenced even after its own viewer is closed.
        ''' </summary>
        Private Shared FocusedCascadeCombo As System.Windows.Forms.ComboBox
        ''' <summary>
        ''' Shared WithEvents: assigning a new timer detaches Handles-bound handlers from the old
        ''' instance and attaches them to the new one, and one timer is used by all viewers. A
        ''' Windows Forms timer raises Tick on the UI thread that runs its message loop.
        ''' </summary>
        Friend Shared WithEvents tmrCascadeAutoComplete As System.Windows.Forms.Timer
        ''' <summary>
        ''' Nothing until set, so any parsing or formatting that reads it needs a culture assigned
        ''' first.
        ''' </summary>
        Private databaseCulture As System.Globalization.CultureInfo
    End Class

#End Region

End Namespace
