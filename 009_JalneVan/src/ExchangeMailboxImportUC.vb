' Declares the fields of a Windows Forms user control that collects mailbox import settings. It
' holds the controls for an Exchange connection (server, domain, user, password, email address,
' version and SSL), for choosing the folder to import from (inbox, an inbox subfolder or a public
' folder) and for where to move messages afterward. Further panels hold IMAP and POP ports, test
' buttons and permanent-delete options, plus a discard-break-page option. Beside the controls it
' keeps an EWS ExchangeService, two stored folder ids, two folder search results and saved IMAP
' and POP choices, and it exposes a page-splitting request event.
Imports Microsoft.Exchange.WebServices.Data
Imports System.Management.Automation
Imports JalneVan.Core.DAL
Imports JalneVan.Core.Models
Imports JalneVan.Core
Imports JalneVan.Core.Extensions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ExchangeMailboxImportUC
    Inherits System.Windows.Forms.UserControl
    Implements JalneVan.IDataValidatingUserConrol

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These control fields are declared WithEvents, so any Handles clause on them stays attached
    ''' to whichever control the field currently refers to; assigning a new control moves those
    ''' handlers to it.
    ''' </summary>
    Friend WithEvents lblIndexingQueueConversion As System.Windows.Forms.Label
    Friend WithEvents chkIMAPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents btnIMAPTestCon As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents grpImportFrom As System.Windows.Forms.GroupBox
    Friend WithEvents radImportInbox As System.Windows.Forms.RadioButton
    Friend WithEvents radImportInboxSubfolder As System.Windows.Forms.RadioButton
    Friend WithEvents radImportPublicFolder As System.Windows.Forms.RadioButton
    Friend WithEvents cboInboxSubfolder As System.Windows.Forms.ComboBox
    Friend WithEvents cboPublicFolder As System.Windows.Forms.ComboBox
    Friend WithEvents grpMoveTo As System.Windows.Forms.GroupBox
    Friend WithEvents btnRunTest As System.Windows.Forms.Button
    Friend WithEvents cboMoveToFolder As System.Windows.Forms.ComboBox
    Friend WithEvents radMoveToFolder As System.Windows.Forms.RadioButton
    Friend WithEvents radMoveToDeletedItems As System.Windows.Forms.RadioButton
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents btnTestSettings As System.Windows.Forms.Button
    Friend WithEvents cboExchangeVersion As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents lblDomain As System.Windows.Forms.Label
    Friend WithEvents txtDomain As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlPOPOthers As System.Windows.Forms.Panel
    Friend WithEvents btnPOPORunTest As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents btnPOPOTestCon As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents pnlIMAPOthers As System.Windows.Forms.Panel
    Friend WithEvents btnIMAPORunTest As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents pnlIMAPY As System.Windows.Forms.Panel
    Friend WithEvents txtIMAPOPort As System.Windows.Forms.TextBox
    Friend WithEvents Port As System.Windows.Forms.Label
    Friend WithEvents txtPOPOPort As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents chkPOPODeletePerm As System.Windows.Forms.CheckBox
    Friend WithEvents chkPOPDeletePerm As System.Windows.Forms.CheckBox
    Friend WithEvents pnlIndexingQueue As System.Windows.Forms.Panel
    Friend WithEvents pnlProject As System.Windows.Forms.Panel
    Friend WithEvents lblUserInfo As System.Windows.Forms.Label
    Friend WithEvents cmbUserList As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectUser As System.Windows.Forms.Label
    Friend WithEvents pnlDiscardBreakpage As System.Windows.Forms.Panel
    Friend WithEvents ckbDiscardBreakPage As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label

    ''' <summary>
    ''' The event is typed by the SplitPages_RequestEventHandler delegate, and a VB RaiseEvent on it
    ''' does nothing when no handler is attached.
    ''' </summary>
    Public Event SplitPages_Request As SplitPages_RequestEventHandler

    ''' <summary>
    ''' The inbox subfolder and public folder selections are kept as separate EWS FolderId values,
    ''' so one choice does not overwrite the other.
    ''' </summary>
    Private m_storedSelectedInboxFolderId As FolderId
    Private m_storedSelectedPublicFolderId As FolderId

    ''' <summary>
    ''' A single EWS ExchangeService held as a field, so the control keeps one client for its
    ''' Exchange calls.
    ''' </summary>
    Private m_ExchService As ExchangeService

    Private m_ServerType As String

    ''' <summary>
    ''' The saved IMAP import and move-to choices, the two IMAP mailbox folder names and the two POP
    ''' flags are held as separate fields, one per setting.
    ''' </summary>
    Private m_IMAPRestoreImportFolder As IMAPImportType
    Private m_IMAPRestoreMoveToFolder As IMAPMoveToType
    Private m_IMAPRestoreIMailBoxFolder As String
    Private m_IMAPRestoreMMailBoxFolder As String
    Private m_POPRestoreImportFolder As Boolean
    Private m_POPRestoreMoveToFolder As Boolean

    ''' <summary>
    ''' At class level, Dim declares private fields. Each field holds an EWS FindFoldersResults,
    ''' which carries the folders found by a FindFolders call together with its paging state.
    ''' </summary>
    Dim InboxFolders As FindFoldersResults
    Dim PublicFolders As FindFoldersResults

End Class
