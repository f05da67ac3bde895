' Imports mail from a Microsoft Exchange mailbox through EWS, or from an IMAP or POP3 server
' through Aspose.Email. Each message, or each of its attachments, becomes documents in the
' indexing queue or in a new file of a chosen project. ConfigScreen and ConfigSave move settings
' between the fields and an ExchangeMailboxImportUC control, keyed by the server type string.
' Execute branches on that string: Exchange mail is handled inline, IMAP and POP3 messages go
' through IndexMail. Both paths share LookupExtension, SplitPagesByType,
' SaveCollectionToIndexingQueueOrProject and CreateNewFile, and failed messages are reported
' through LogBadFile.
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Exchange.WebServices.Data
Imports Aspose.Email.Clients.Imap
Imports Aspose.Email.Clients.Pop3
Imports Aspose.Email
Imports JalneVan.Barcode

Namespace Actions

    ''' <summary>
    ''' Holds one configured import job. All settings live in the fields below, while FBProject,
    ''' FromField, SubjectField and RecDateField are resolved at the start of Execute and then read
    ''' by CreateNewFile.
    ''' </summary>
    Public Class ExchangeMailboxImport
        Inherits Action
        ''' <summary>
        ''' Display name of the folder that receives messages whose import threw. Exchange looks for
        ''' it among the Inbox's direct subfolders, and IMAP compares it exactly against the
        ''' collected folder names; both create it on first need.
        ''' </summary>
        Private Const ERRORFOLDERNAME As String = "Error"
#Region "Fields"

#Region "Enumerations"

        ''' <summary>
        ''' Post-import handling for IMAP. None is the value the field starts with, and with it
        ''' Execute sets MsgMovedFlag for neither option, so messages stay where they are after
        ''' import.
        ''' </summary>
        Public Enum IMAPMoveToType
            None
            DeletePermanently
            MoveToMailboxFolder
        End Enum

        ''' <summary>
        ''' IMAP source folder choice. With None neither branch in Execute's folder check matches,
        ''' so the run stops with the folder-not-found message before any message is read.
        ''' </summary>
        Public Enum IMAPImportType
            None
            ImportInbox
            ImportMailBoxFolder
        End Enum
        ''' <summary>
        ''' Exchange source folder. InboxSubfolder and PublicFolder take a slash or backslash
        ''' separated path from ImportInboxSubfolder or ImportPublicFolder, resolved under the Inbox
        ''' or under the public folders root.
        ''' </summary>
        Public Enum ImportTypeEnum
            Inbox
            InboxSubfolder
            PublicFolder
        End Enum
        ''' <summary>
        ''' Member order matters: ConfigSave stores cboExchangeVersion.SelectedIndex straight into
        ''' this enum and ConfigScreen writes CInt of it back, so the combo must list these versions
        ''' in this order, index 0 through 4. Execute maps each member to the EWS ExchangeVersion of
        ''' the same name.
        ''' </summary>
        Public Enum ExchangeVersionEnum
            Exchange2010_SP2
            Exchange2010_SP1
            Exchange2010
            Exchange2007_SP1
            Exchange2013
        End Enum
        ''' <summary>
        ''' Exchange post-import handling. MoveToDeletedItems performs a soft delete; MoveToFolder
        ''' copies the message into a direct subfolder of the folder it came from and then
        ''' hard-deletes the original. Being the first member, MoveToDeletedItems is the value
        ''' m_MoveToType starts with.
        ''' </summary>
        Public Enum MoveToTypeEnum
            MoveToDeletedItems
            MoveToFolder
        End Enum
        ''' <summary>
        ''' ImportToIndexingQueue saves documents with no file, tagged with RelatedProjectID.
        ''' ImportToProject first creates a file in ProjectID through CreateNewFile and saves the
        ''' documents under that file ID.
        ''' </summary>
        Public Enum ActionTypeEnum
            ImportToIndexingQueue
            ImportToProject
        End Enum

#End Region

        ''' <summary>
        ''' Gates SetDiagnostics calls. Messages marked level 0 are sent when this is 0 or higher;
        ''' the per-message notice in the Exchange loop needs 1 or higher; a negative value
        ''' suppresses all of them.
        ''' </summary>
        Private m_DiagnosticLevel As Integer
        Private m_ActionType As ActionTypeEnum = ActionTypeEnum.ImportToIndexingQueue
        ''' <summary>
        ''' Stays Exchange2010 until ConfigSave stores an index from the version combo.
        ''' </summary>
        Private m_ExchangeVersion As ExchangeVersionEnum = ExchangeVersionEnum.Exchange2010
        ''' <summary>
        ''' Server name, user name and password are shared by every server type. ConfigSave fills
        ''' them from the panel of the selected type only, so they belong to whichever type was
        ''' saved last.
        ''' </summary>
        Private m_ServerName As String
        ''' <summary>
        ''' Used only for the Exchange credentials.
        ''' </summary>
        Private m_DomainName As String
        Private m_UserName As String
        Private m_Password As String
        ''' <summary>
        ''' Execute uses this only in diagnostic and return messages; the Exchange mailbox read is
        ''' the one the credentials log into.
        ''' </summary>
        Private m_EmailAddress As String
        Private m_ImportType As ImportTypeEnum = ImportTypeEnum.Inbox
        ''' <summary>
        ''' The two folder paths are used only when m_ImportType selects them. ConfigSave overwrites
        ''' a path only when its combo has a selection, so an older path survives an empty combo.
        ''' </summary>
        Private m_ImportInboxSubfolder As String = ""
        Private m_ImportPublicFolder As String = ""
        Private m_AttachmentsOnly As Boolean
        ''' <summary>
        ''' Stamped on queue documents as RelProjectID. The value 0 matches the "Global" entry that
        ''' ConfigScreen adds at the top of the related-project list.
        ''' </summary>
        Private m_RelatedProjectID As Long = 0
        ''' <summary>
        ''' Chooses https or http for the Exchange EWS address; the IMAP and POP3 branches use their
        ''' own SSL flags.
        ''' </summary>
        Private m_IsSSL As Boolean = True
        ''' <summary>
        ''' Target project for ImportToProject; 0 means no project was selected when ConfigSave ran.
        ''' </summary>
        Private m_ProjectID As Long = 0
        Private m_MoveToType As MoveToTypeEnum
        ''' <summary>
        ''' Compared case-insensitively with the display names of subfolders of each message's
        ''' folder.
        ''' </summary>
        Private m_MoveToFolder As String = ""

        Private m_Title As String
        ''' <summary>
        ''' Page breaking applies only to attachments in attachments-only mode whose extension is
        ''' PDF, TIF or TIFF.
        ''' </summary>
        Private m_BreakType As FBEnumerations.BreakTypeEnum = FBEnumerations.BreakTypeEnum.NoBreaking
        ''' <summary>
        ''' A byte count, not a page count: under BreakOnBlankPage, a split page whose BinaryData is
        ''' this long or shorter counts as blank.
        ''' </summary>
        Private m_BreakThreshold As Integer = 6000
        ''' <summary>
        ''' True drops a break page after it closes a set; False keeps it as the first page of the
        ''' next set.
        ''' </summary>
        Private m_DiscardBreakPage As Boolean = True
        ''' <summary>
        ''' Field IDs mapped to sender, subject and received date in project mode. 0 means unmapped,
        ''' and Execute resolves only IDs above 0.
        ''' </summary>
        Private m_From As Long = 0
        Private m_Subject As Long = 0
        Private m_RecDate As Long = 0
        ''' <summary>
        ''' Set in Execute for project mode; only whether it is Nothing matters, as it gates the
        ''' field lookups.
        ''' </summary>
        Private FBProject As Project
        ''' <summary>
        ''' Read by CreateNewFile. A field stays Nothing when its mapping ID is 0 or the project
        ''' cannot be loaded, and CreateNewFile then leaves that file field unset.
        ''' </summary>
        Private FromField As Field = Nothing
        Private SubjectField As Field = Nothing
        Private RecDateField As Field = Nothing
        ''' <summary>
        ''' When its UserID is above 0, this user is written as creator and filer of every saved
        ''' document with the OverrideUser save style; Nothing leaves those values as the documents
        ''' would have them otherwise.
        ''' </summary>
        Private m_SelectedUserAssociation As User
        Private m_IMAPRestoreImportFolder As IMAPImportType
        Private m_IMAPRestoreMoveToFolder As IMAPMoveToType
        ''' <summary>
        ''' Name of the IMAP folder to import from when IMAPRestoreImportFolder is
        ''' ImportMailBoxFolder.
        ''' </summary>
        Private m_IMAPRestoreIMailBoxFolder As String
        ''' <summary>
        ''' Name of the IMAP folder that receives imported messages when IMAPRestoreMoveToFolder is
        ''' MoveToMailboxFolder.
        ''' </summary>
        Private m_IMAPRestoreMMailBoxFolder As String
        ''' <summary>
        ''' Kept as text. Only Other-IMAP uses it; Execute converts it with Convert.ToInt32 and
        ''' falls back to 993 when it is empty.
        ''' </summary>
        Private m_IMAPPort As String
        Private m_IMAPIsSSL As Boolean
        ''' <summary>
        ''' Acts as an on/off switch for POP3: Execute imports nothing and reports a folder error
        ''' unless this is True.
        ''' </summary>
        Private m_POPRestoreImportFolder As Boolean

        ''' <summary>
        ''' True means each POP3 message is deleted after it has been indexed.
        ''' </summary>
        Private m_POPRestoreMoveToFolder As Boolean

        Private m_POPIsSSL As Boolean
        ''' <summary>
        ''' Used only by Other-POP3; Hotmail and an empty value use 995.
        ''' </summary>
        Private m_POPPort As String
        ''' <summary>
        ''' Branch selector for ConfigScreen, ConfigSave and Execute. It holds the display text of
        ''' the server-type combo, so the literal strings compared throughout must equal the combo
        ''' items exactly.
        ''' </summary>
        Private m_ServerType As String = "Microsoft Exchange Server"
        ''' <summary>
        ''' Map from content type to extension, built on first use by either LookupExtension
        ''' overload and reused for the life of the instance.
        ''' </summary>
        Private m_ContentTypeLookup As Hashtable = Nothing
#End Region

#Region "Constructors"

        ''' <summary>
        ''' Starts with no user association, so documents keep their default creator until
        ''' ConfigSave picks a user.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_SelectedUserAssociation = Nothing
            m_DiscardBreakPage = True
        End Sub

#End Region

#Region "Properties"

        Public Property DiagnosticLevel As Integer
            Get
                Return m_DiagnosticLevel
            End Get
            Set(value As Integer)
                m_DiagnosticLevel = value
            End Set
        End Property


        ''' <summary>
        ''' Decides whether imported items go to the indexing queue or to a new project file.
        ''' </summary>
        Public Property ActionType As ActionTypeEnum
            Get
                Return m_ActionType
            End Get
            Set(value As ActionTypeEnum)
                m_ActionType = value
            End Set
        End Property

        Public Property ExchangeVersion As ExchangeVersionEnum
            Get
                Return m_ExchangeVersion
            End Get
            Set(value As ExchangeVersionEnum)
                m_ExchangeVersion = value
            End Set
        End Property

        Public Property ServerName As String
            Get
                Return m_ServerName
            End Get
            Set(value As String)
                m_ServerName = value
            End Set
        End Property
        Public Property DomainName As String
            Get
                Return m_DomainName
            End Get
            Set(value As String)
                m_DomainName = value
            End Set
        End Property
        Public Property UserName As String
            Get
                Return m_UserName
            End Get
            Set(value As String)
                m_UserName = value
            End Set
        End Property
        Public Property Password As String
            Get
                Return m_Password
            End Get
            Set(value As String)
                m_Password = value
            End Set
        End Property
        Public Property EmailAddress As String
            Get
                Return m_EmailAddress
            End Get
            Set(value As String)
                m_EmailAddress = value
            End Set
        End Property
        Public Property ImportType As ImportTypeEnum
            Get
                Return m_ImportType
            End Get
            Set(value As ImportTypeEnum)
                m_ImportType = value
            End Set
        End Property
        Public Property ImportInboxSubfolder As String
            Get
                Return m_ImportInboxSubfolder
            End Get
            Set(value As String)
                m_ImportInboxSubfolder = value
            End Set
        End Property
        Public Property ImportPublicFolder As String
            Get
                Return m_ImportPublicFolder
            End Get
            Set(value As String)
                m_ImportPublicFolder = value
            End Set
        End Property
        Public Property AttachmentsOnly As Boolean
            Get
                Return m_AttachmentsOnly
            End Get
            Set(value As Boolean)
                m_AttachmentsOnly = value
            End Set
        End Property
        Public Property RelatedProjectID As Long
            Get
                Return m_RelatedProjectID
            End Get
            Set(value As Long)
                m_RelatedProjectID = value
            End Set
        End Property
        Public Property IsSSL As Boolean
            Get
                Return m_IsSSL
            End Get
            Set(value As Boolean)
                m_IsSSL = value
            End Set
        End Property
        Public Property ProjectID As Long
            Get
                Return m_ProjectID
            End Get
            Set(value As Long)
                m_ProjectID = value
            End Set
        End Property
        ''' <summary>
        ''' Read only by the Exchange branch; IMAP and POP3 use their own move settings.
        ''' </summary>
        Public Property MoveToType As MoveToTypeEnum
            Get
                Return m_MoveToType
            End Get
            Set(value As MoveToTypeEnum)
                m_MoveToType = value
            End Set
        End Property
        Public Property MoveToFolder As String
            Get
                Return m_MoveToFolder
            End Get
            Set(value As String)
                m_MoveToFolder = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return m_Title
            End Get
            Set(value As String)
                m_Title = value
            End Set
        End Property

        Public Property BreakType As FBEnumerations.BreakTypeEnum
            Get
                Return m_BreakType
            End Get
            Set(value As FBEnumerations.BreakTypeEnum)
                m_BreakType = value
            End Set
        End Property
        Public Property BreakThreshold As Integer
            Get
                Return m_BreakThreshold
            End Get
            Set(value As Integer)
                m_BreakThreshold = value
            End Set
        End Property
        Public Property DiscardBreakPage As Boolean
            Get
                Return m_DiscardBreakPage
            End Get
            Set(value As Boolean)
                m_DiscardBreakPage = value
            End Set
        End Property
        Public Property From As Long
            Get
                Return m_From
            End Get
            Set(value As Long)
                m_From = value
            End Set
        End Property
        Public Property Subject As Long
            Get
                Return m_Subject
            End Get
            Set(value As Long)
                m_Subject = value
            End Set
        End Property
        Public Property RecDate As Long
            Get
                Return m_RecDate
            End Get
            Set(value As Long)
                m_RecDate = value
            End Set
        End Property

        Public Property SelectedUserAssociation As User
            Get
                Return m_SelectedUserAssociation
            End Get
            Set(value As User)
                m_SelectedUserAssociation = value
            End Set
        End Property


        ''' <summary>
        ''' The IMAP settings from here on are shared by the Gmail, Yahoo Mail and Other-IMAP
        ''' panels.
        ''' </summary>
        Public Property IMAPIsSSL As Boolean
            Get
                Return m_IMAPIsSSL
            End Get
            Set(value As Boolean)
                m_IMAPIsSSL = value
            End Set
        End Property
        Public Property IMAPRestoreImportFolder As IMAPImportType
            Get
                Return m_IMAPRestoreImportFolder
            End Get
            Set(value As IMAPImportType)
                m_IMAPRestoreImportFolder = value
            End Set
        End Property

        Public Property IMAPRestoreMoveToFolder As IMAPMoveToType
            Get
                Return m_IMAPRestoreMoveToFolder
            End Get
            Set(value As IMAPMoveToType)
                m_IMAPRestoreMoveToFolder = value
            End Set
        End Property
        Public Property IMAPRestoreIMailBoxFolder As String
            Get
                Return m_IMAPRestoreIMailBoxFolder
            End Get
            Set(value As String)
                m_IMAPRestoreIMailBoxFolder = value
            End Set
        End Property
        Public Property IMAPRestoreMMailBoxFolder As String
            Get
                Return m_IMAPRestoreMMailBoxFolder
            End Get
            Set(value As String)
                m_IMAPRestoreMMailBoxFolder = value
            End Set
        End Property
        Public Property IMAPPort As String
            Get
                Return m_IMAPPort
            End Get
            Set(value As String)
                m_IMAPPort = value
            End Set
        End Property


        ''' <summary>
        ''' The POP3 settings from here on are shared by the Hotmail and Other-POP3 panels.
        ''' </summary>
        Public Property POPPort As String
            Get
                Return m_POPPort
            End Get
            Set(value As String)
                m_POPPort = value
            End Set
        End Property

        Public Property POPIsSSL As Boolean
            Get
                Return m_POPIsSSL
            End Get
            Set(value As Boolean)
                m_POPIsSSL = value
            End Set
        End Property

        Public Property POPRestoreImportFolder As Boolean
            Get
                Return m_POPRestoreImportFolder
            End Get
            Set(value As Boolean)
                m_POPRestoreImportFolder = value
            End Set
        End Property

        Public Property POPRestoreMoveToFolder As Boolean
            Get
                Return m_POPRestoreMoveToFolder
            End Get
            Set(value As Boolean)
                m_POPRestoreMoveToFolder = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this alone switches Execute's branch; the matching panel fields must have been
        ''' saved as well.
        ''' </summary>
        Public Property ServerType As String
            Get
                Return m_ServerType
            End Get
            Set(value As String)
                m_ServerType = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Copies the control's state into the fields. With no server type selected it returns at
        ''' once and changes nothing. Otherwise only the panel of the selected type is read, so
        ''' other types keep their earlier values. The shared settings follow for every type: action
        ''' type, attachments-only, page breaking, project, field mapping, related project and user.
        ''' It returns True on every path.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
            Dim exUI As ExchangeMailboxImportUC = CType(UC, ExchangeMailboxImportUC)
            Dim SelProject As Project
            If (exUI.cmbTypeMailServer.SelectedItem Is Nothing) = False Then
                m_ServerType = exUI.cmbTypeMailServer.SelectedItem.ToString()
            Else
                Return True
            End If

            m_Title = exUI.txtTitle.Text
            ' The Exchange panel has its own server and credential boxes, but they write the same
            ' three fields as the POP3 and IMAP panels.
            If exUI.cmbTypeMailServer.SelectedItem.ToString() = "Microsoft Exchange Server" Then
                ' Relies on the combo listing versions in enum order; an index of -1 would be
                ' stored as an enum value no member matches.
                m_ExchangeVersion = exUI.cboExchangeVersion.SelectedIndex
                m_ServerName = exUI.txtServerName.Text
                m_IsSSL = exUI.chkSSL.Checked
                m_DomainName = exUI.txtDomain.Text
                m_UserName = exUI.txtUser.Text
                m_Password = exUI.txtPassword.Text
                m_EmailAddress = exUI.txtEmailAddress.Text
                ' Each radio is tested on its own; if none is checked, the previous import type
                ' stays.
                If exUI.radImportInbox.Checked Then
                    m_ImportType = ImportTypeEnum.Inbox
                End If
                If exUI.radImportInboxSubfolder.Checked Then
                    m_ImportType = ImportTypeEnum.InboxSubfolder
                End If
                If exUI.radImportPublicFolder.Checked Then
                    m_ImportType = ImportTypeEnum.PublicFolder
                End If
                ' A selection of -1 leaves the stored folder path unchanged rather than clearing
                ' it.
                If exUI.cboInboxSubfolder.SelectedIndex <> -1 Then
                    m_ImportInboxSubfolder = exUI.cboInboxSubfolder.SelectedItem.ToString()
                End If
                If exUI.cboPublicFolder.SelectedIndex <> -1 Then
                    m_ImportPublicFolder = exUI.cboPublicFolder.SelectedItem.ToString()
                End If
                If exUI.radMoveToDeletedItems.Checked Then
                    m_MoveToType = MoveToTypeEnum.MoveToDeletedItems
                End If
                If exUI.radMoveToFolder.Checked Then
                    m_MoveToType = MoveToTypeEnum.MoveToFolder
                End If
                If exUI.cboMoveToFolder.SelectedIndex <> -1 Then
                    m_MoveToFolder = exUI.cboMoveToFolder.SelectedItem.ToString()
                End If
            ElseIf exUI.cmbTypeMailServer.SelectedItem.ToString() = "Hotmail" Then
                ' The Hotmail panel has no port box, so Execute uses 995 for it. Its delete
                ' checkbox is stored in m_POPRestoreMoveToFolder.
                m_ServerName = exUI.txtPOPMailServer.Text
                m_UserName = exUI.txtPOPUserName.Text
                m_Password = exUI.txtPOPPassword.Text
                m_POPRestoreImportFolder = exUI.rdPOPImportInbox.Checked
                m_POPRestoreMoveToFolder = exUI.chkPOPDeletePerm.Checked
                m_POPIsSSL = exUI.chkPOPSSL.Checked
            ElseIf exUI.cmbTypeMailServer.SelectedItem.ToString() = "Gmail" Then
                ' Gmail, Yahoo Mail and Other-IMAP each have their own panel but write the same
                ' IMAP fields; only Other-IMAP supplies a port.
                m_ServerName = exUI.txtIMAPMailServer.Text
                m_UserName = exUI.txtIMAPUserName.Text
                m_Password = exUI.txtIMAPPassword.Text
                ' When neither radio is checked, the previous IMAP choice is kept; the same holds
                ' for the move radios below.
                If exUI.rdIMAPImportInbox.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox
                ElseIf exUI.rdIMAPImportMailboxFolder.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder

                End If
                If exUI.rdIMAPDeletePerm.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently
                ElseIf exUI.rdIMAPMoveToMailboxFolder.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder
                End If

                m_IMAPIsSSL = exUI.chkIMAPSSL.Checked
                If exUI.cmbIMAPMailBoxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreIMailBoxFolder = exUI.cmbIMAPMailBoxFolder.SelectedItem.ToString()
                End If
                If exUI.cmbIMAPMoveToMailBoxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreMMailBoxFolder = exUI.cmbIMAPMoveToMailBoxFolder.SelectedItem.ToString()
                End If
            ElseIf exUI.cmbTypeMailServer.SelectedItem.ToString() = "Yahoo Mail" Then
                m_ServerName = exUI.txtIMAPYMailServer.Text
                m_UserName = exUI.txtIMAPYUserName.Text
                m_Password = exUI.txtIMAPYPassword.Text
                If exUI.rdIMAPYImportInbox.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox
                ElseIf exUI.rdIMAPYImportMailboxFolder.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder

                End If
                If exUI.rdIMAPYDeletePerm.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently
                ElseIf exUI.rdIMAPYMoveToMailBoxFolder.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder
                End If

                m_IMAPIsSSL = exUI.chkIMAPYSSL.Checked
                If exUI.cmbIMAPYMailboxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreIMailBoxFolder = exUI.cmbIMAPYMailboxFolder.SelectedItem.ToString()
                End If
                If exUI.cmbIMAPYMoveToMailBoxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreMMailBoxFolder = exUI.cmbIMAPYMoveToMailBoxFolder.SelectedItem.ToString()
                End If
            ElseIf exUI.cmbTypeMailServer.SelectedItem.ToString() = "Other-IMAP" Then
                m_ServerName = exUI.txtIMAPOMailServer.Text
                m_UserName = exUI.txtIMAPOUserName.Text
                m_Password = exUI.txtIMAPOPassword.Text
                ' Stored as typed and converted only in Execute, so a wrong value shows up only at
                ' run time.
                m_IMAPPort = exUI.txtIMAPOPort.Text
                If exUI.rdIMAPOImportInbox.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox
                ElseIf exUI.rdIMAPOImportMailboxFolder.Checked Then
                    m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder

                End If
                If exUI.rdIMAPODeletePerm.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently
                ElseIf exUI.rdIMAPOMoveToMailBoxFolder.Checked Then
                    m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder
                End If

                m_IMAPIsSSL = exUI.chkIMAPOSSL.Checked
                If exUI.cmbIMAPOMailboxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreIMailBoxFolder = exUI.cmbIMAPOMailboxFolder.SelectedItem.ToString()
                End If
                If exUI.cmbIMAPOMoveToMailBoxFolder.SelectedIndex <> -1 Then
                    m_IMAPRestoreMMailBoxFolder = exUI.cmbIMAPOMoveToMailBoxFolder.SelectedItem.ToString()
                End If
            ElseIf exUI.cmbTypeMailServer.SelectedItem.ToString() = "Other-POP3" Then
                m_ServerName = exUI.txtPOPOMailServer.Text
                m_UserName = exUI.txtPOPOUserName.Text
                m_Password = exUI.txtPOPOPassword.Text
                m_POPPort = exUI.txtPOPOPort.Text
                m_POPRestoreImportFolder = exUI.rdPOPOImportInbox.Checked
                m_POPRestoreMoveToFolder = exUI.chkPOPODeletePerm.Checked
                m_POPIsSSL = exUI.chkPOPOSSL.Checked
            End If

            ' The radios are read independently; with neither checked, the previous action type
            ' stays.
            If exUI.radImportToIndexingQueue.Checked Then
                m_ActionType = ActionTypeEnum.ImportToIndexingQueue
            End If
            If exUI.radImportToProject.Checked Then
                m_ActionType = ActionTypeEnum.ImportToProject
            End If
            m_AttachmentsOnly = exUI.chkAttachmentsOnly.Checked

            If exUI.radNoBreaking.Checked Then
                m_BreakType = FBEnumerations.BreakTypeEnum.NoBreaking
            End If
            If exUI.radBreakOnBlankPage.Checked Then
                m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnBlankPage
            End If
            If exUI.radBreakOnFBBarcode.Checked Then
                m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnJalneVanBarcode
            End If
            ' Filled through implicit conversion from the text box, so text that is not a whole
            ' number raises an exception out of ConfigSave.
            m_BreakThreshold = exUI.txtByteThreshold.Text
            m_DiscardBreakPage = exUI.ckbDiscardBreakPage.Checked
            ' No project selected stores 0, which Execute then looks up as the project for project
            ' mode.
            If exUI.cboProject.SelectedIndex = -1 Then
                m_ProjectID = 0
            Else
                SelProject = CType(exUI.cboProject.SelectedItem, Project)
                m_ProjectID = SelProject.ProjectID
            End If
            ' Field mappings are read only in project mode; in queue mode the earlier IDs are
            ' kept.
            If (exUI.radImportToProject.Checked) Then
                If exUI.cboFrom.SelectedIndex = -1 Then
                    m_From = 0
                Else
                    Dim FromFld As Field = CType(exUI.cboFrom.SelectedItem, Field)
                    m_From = FromFld.FieldID
                End If
                If exUI.cboSubject.SelectedIndex = -1 Then
                    m_Subject = 0
                Else
                    Dim SubjectFld As Field = CType(exUI.cboSubject.SelectedItem, Field)
                    m_Subject = SubjectFld.FieldID
                End If
                If exUI.cboRecDate.SelectedIndex = -1 Then
                    m_RecDate = 0
                Else
                    Dim RecDateFld As Field = CType(exUI.cboRecDate.SelectedItem, Field)
                    m_RecDate = RecDateFld.FieldID
                End If
            End If
            If exUI.cboRelProject.SelectedIndex = -1 Then
                m_RelatedProjectID = 0
            Else
                Dim RelProject As Project = CType(exUI.cboRelProject.SelectedItem, Project)
                m_RelatedProjectID = RelProject.ProjectID
            End If
            ' Index 0 is the "Enterprise Service User" string that ConfigScreen inserts, so
            ' picking it clears the association. The association is also cleared in project mode,
            ' so project documents are saved without a user override.
            If exUI.cmbUserList.SelectedIndex <> 0 And exUI.radImportToIndexingQueue.Checked Then
                m_SelectedUserAssociation = CType(exUI.cmbUserList.SelectedItem, User)
            Else
                m_SelectedUserAssociation = Nothing
            End If


            Return True
        End Function

        ''' <summary>
        ''' Builds a new control and mirrors the stored settings into it, the reverse of ConfigSave.
        ''' Panel values are set only for the stored server type, but the Restore* properties go to
        ''' the control for every type. Projects and users are loaded from Context.Business, and the
        ''' control's split-pages request is wired to SplitPageRequest.
        ''' </summary>
        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            Dim exUI As New ExchangeMailboxImportUC
            exUI.txtTitle.Text = m_Title
            exUI.ServerType = m_ServerType
            ' Inverse of the SelectedIndex mapping in ConfigSave.
            exUI.cboExchangeVersion.SelectedIndex = CInt(m_ExchangeVersion)
            ' The barcode radio's label includes the business system name.
            exUI.radBreakOnFBBarcode.Text = String.Format("Break on {0} Barcode (*00F00*)", Context.Business.SystemName)

            If m_ServerType = "Microsoft Exchange Server" Then
                exUI.cmbTypeMailServer.SelectedItem = "Microsoft Exchange Server"
                exUI.txtServerName.Text = m_ServerName
                exUI.chkSSL.Checked = m_IsSSL
                exUI.txtDomain.Text = m_DomainName
                exUI.txtUser.Text = m_UserName
                exUI.txtPassword.Text = m_Password
                exUI.txtEmailAddress.Text = m_EmailAddress
                If m_ImportType = ImportTypeEnum.Inbox Then exUI.radImportInbox.Checked = True
                If m_ImportType = ImportTypeEnum.InboxSubfolder Then exUI.radImportInboxSubfolder.Checked = True
                If m_ImportType = ImportTypeEnum.PublicFolder Then exUI.radImportPublicFolder.Checked = True
                If m_MoveToType = MoveToTypeEnum.MoveToDeletedItems Then exUI.radMoveToDeletedItems.Checked = True
                If m_MoveToType = MoveToTypeEnum.MoveToFolder Then exUI.radMoveToFolder.Checked = True
            ElseIf (m_ServerType = "Gmail") Then
                exUI.cmbTypeMailServer.SelectedItem = "Gmail"
                exUI.txtIMAPMailServer.Text = m_ServerName
                exUI.txtIMAPUserName.Text = m_UserName
                exUI.txtIMAPPassword.Text = m_Password
                exUI.chkIMAPSSL.Checked = m_IMAPIsSSL
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                    exUI.rdIMAPImportInbox.Checked = True
                ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                    exUI.rdIMAPImportMailboxFolder.Checked = True

                End If
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                    exUI.rdIMAPDeletePerm.Checked = True
                ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                    exUI.rdIMAPMoveToMailboxFolder.Checked = True
                End If

            ElseIf m_ServerType = "Hotmail" Then
                exUI.cmbTypeMailServer.SelectedItem = "Hotmail"
                exUI.txtPOPMailServer.Text = m_ServerName
                exUI.txtPOPUserName.Text = m_UserName
                exUI.txtPOPPassword.Text = m_Password
                exUI.chkPOPSSL.Checked = m_POPIsSSL
                If m_POPRestoreImportFolder Then
                    exUI.rdPOPImportInbox.Checked = True
                End If
                If m_POPRestoreMoveToFolder Then exUI.chkPOPDeletePerm.Checked = True

            ElseIf (m_ServerType = "Yahoo Mail") Then

                exUI.cmbTypeMailServer.SelectedItem = "Yahoo Mail"
                exUI.txtIMAPYMailServer.Text = m_ServerName
                exUI.txtIMAPYUserName.Text = m_UserName
                exUI.txtIMAPYPassword.Text = m_Password
                exUI.chkIMAPYSSL.Checked = m_IMAPIsSSL
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                    exUI.rdIMAPYImportInbox.Checked = True
                ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                    exUI.rdIMAPYImportMailboxFolder.Checked = True

                End If
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                    exUI.rdIMAPYDeletePerm.Checked = True
                ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                    exUI.rdIMAPYMoveToMailBoxFolder.Checked = True
                End If
            ElseIf (m_ServerType = "Other-IMAP") Then
                exUI.cmbTypeMailServer.SelectedItem = "Other-IMAP"
                exUI.txtIMAPOMailServer.Text = m_ServerName
                exUI.txtIMAPOUserName.Text = m_UserName
                exUI.txtIMAPOPassword.Text = m_Password
                exUI.chkIMAPOSSL.Checked = m_IMAPIsSSL
                exUI.txtIMAPOPort.Text = m_IMAPPort
                If m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox Then
                    exUI.rdIMAPOImportInbox.Checked = True
                ElseIf m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder Then
                    exUI.rdIMAPOImportMailboxFolder.Checked = True

                End If
                If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                    exUI.rdIMAPODeletePerm.Checked = True
                ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                    exUI.rdIMAPOMoveToMailBoxFolder.Checked = True
                End If
            ElseIf (m_ServerType = "Other-POP3") Then

                exUI.cmbTypeMailServer.SelectedItem = "Other-POP3"
                exUI.txtPOPOMailServer.Text = m_ServerName
                exUI.txtPOPOUserName.Text = m_UserName
                exUI.txtPOPOPassword.Text = m_Password
                exUI.chkPOPOSSL.Checked = m_POPIsSSL
                exUI.txtPOPOPort.Text = m_POPPort
                If m_POPRestoreImportFolder Then
                    exUI.rdPOPOImportInbox.Checked = True
                End If
                If m_POPRestoreMoveToFolder Then exUI.chkPOPODeletePerm.Checked = True
            End If

            ' Folder names reach the control as Restore* values; the folder combos are not
            ' selected here.
            exUI.RestoreInboxSubFolder = m_ImportInboxSubfolder
            exUI.RestorePublicFolder = m_ImportPublicFolder
            exUI.RestoreMoveToFolder = m_MoveToFolder
            exUI.POPRestoreImportFolder = m_POPRestoreImportFolder
            exUI.POPRestoreMoveToFolder = m_POPRestoreMoveToFolder
            exUI.IMAPRestoreImportFolder = CType(m_IMAPRestoreImportFolder, ExchangeMailboxImportUC.IMAPImportType)
            exUI.IMAPRestoreMoveToFolder = CType(m_IMAPRestoreMoveToFolder, ExchangeMailboxImportUC.IMAPMoveToType)
            exUI.IMAPRestoreIMailBoxFolder = m_IMAPRestoreIMailBoxFolder
            exUI.IMAPRestoreMMailBoxFolder = m_IMAPRestoreMMailBoxFolder

            If m_BreakType = FBEnumerations.BreakTypeEnum.NoBreaking Then
                exUI.radNoBreaking.Checked = True
            End If
            If m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnBlankPage Then
                exUI.radBreakOnBlankPage.Checked = True
            End If
            If m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnJalneVanBarcode Then
                exUI.radBreakOnFBBarcode.Checked = True
            End If

            exUI.txtByteThreshold.Text = CType(m_BreakThreshold, String)
            exUI.ckbDiscardBreakPage.Checked = m_DiscardBreakPage

            ' Projects are fetched only while the collection is empty.
            If Context.Business.Projects.Count <= 0 Then
                Context.Business.Projects.Fill()
            End If
            ' Two data sources. The target list holds real projects only. The related list starts
            ' with a pseudo project "Global" with ID 0, matching the default m_RelatedProjectID,
            ' so an unset relation shows as Global.
            Dim ProjectDataSourceNoGlobal As New List(Of Project)
            Dim ProjectDataSourceWithGlobal As New List(Of Project)
            Dim GlobProj As New Project
            GlobProj.Name = "Global"
            GlobProj.ProjectID = 0
            ProjectDataSourceWithGlobal.Add(GlobProj)
            For Each ListProject As Project In Context.Business.Projects
                ProjectDataSourceNoGlobal.Add(ListProject)
                ProjectDataSourceWithGlobal.Add(ListProject)
            Next
            exUI.cboProject.DisplayMember = "Name"
            exUI.cboProject.ValueMember = "ProjectID"
            exUI.cboProject.DataSource = ProjectDataSourceNoGlobal
            exUI.cboRelProject.DisplayMember = "Name"
            exUI.cboRelProject.ValueMember = "ProjectID"
            exUI.cboRelProject.DataSource = ProjectDataSourceWithGlobal

            ' Selects the entry whose ProjectID equals the stored one. Without a match, as for
            ' m_ProjectID 0, the combo keeps whatever selection data binding gave it.
            For i As Integer = 0 To exUI.cboProject.Items.Count - 1
                Dim ItemProject As Project = CType(exUI.cboProject.Items(i), Project)
                If ItemProject.ProjectID = m_ProjectID Then
                    exUI.cboProject.SelectedIndex = i
                    Exit For
                End If
            Next

            For i As Integer = 0 To exUI.cboRelProject.Items.Count - 1
                Dim RelItemProject As Project = CType(exUI.cboRelProject.Items(i), Project)

                If RelItemProject.ProjectID = m_RelatedProjectID Then
                    exUI.cboRelProject.SelectedIndex = i
                    Exit For
                End If
            Next

            If m_ActionType = ActionTypeEnum.ImportToIndexingQueue Then exUI.radImportToIndexingQueue.Checked = True
            If m_ActionType = ActionTypeEnum.ImportToProject Then exUI.radImportToProject.Checked = True
            exUI.chkAttachmentsOnly.Checked = m_AttachmentsOnly

            ' Field combos are restored only in project mode and only when the stored project
            ' still exists. Any exception while matching is swallowed, so the screen still opens
            ' with those combos unselected.
            If (m_ActionType = ActionTypeEnum.ImportToProject) Then
                Try
                    Dim ImportProject As Project = Context.Business.Projects.FindProject(m_ProjectID)
                    If (ImportProject Is Nothing = False) Then
                        For i As Integer = 0 To exUI.cboFrom.Items.Count - 1
                            Dim ItemField As Field = TryCast(exUI.cboFrom.Items(i), Field)
                            If ItemField.FieldID = m_From Then
                                exUI.cboFrom.SelectedIndex = i
                                Exit For
                            End If
                        Next
                        For i As Integer = 0 To exUI.cboSubject.Items.Count - 1
                            Dim ItemField As Field = TryCast(exUI.cboSubject.Items(i), Field)
                            If ItemField.FieldID = m_Subject Then
                                exUI.cboSubject.SelectedIndex = i
                                Exit For
                            End If
                        Next
                        For i As Integer = 0 To exUI.cboRecDate.Items.Count - 1
                            Dim ItemField As Field = TryCast(exUI.cboRecDate.Items(i), Field)
                            If ItemField.FieldID = m_RecDate Then
                                exUI.cboRecDate.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If

                Catch ex As Exception

                End Try
            End If


            ' Users are fetched each time. The combo then holds User objects plus the string at
            ' index 0, which ConfigSave reads as no association.
            Context.Business.Users.Fill()
            For Each ListUser As User In Context.Business.Users
                exUI.cmbUserList.Items.Add(ListUser)
            Next
            exUI.cmbUserList.DisplayMember = "DisplayName"
            exUI.cmbUserList.ValueMember = "UserID"
            exUI.cmbUserList.Items.Insert(0, "Enterprise Service User")

            ' Looks the stored user up again by ID, so SelectedItem gets an object from the same
            ' Users collection that filled the list.
            If (m_SelectedUserAssociation Is Nothing = False) Then
                Dim FoundUser As User = Context.Business.Users.FindUser(SelectedUserAssociation.ID)
                exUI.cmbUserList.SelectedItem = FoundUser
            Else
                exUI.cmbUserList.SelectedIndex = 0
            End If
            ' Each call builds a new control, so this handler is attached to that control only.
            AddHandler exUI.SplitPages_Request, AddressOf SplitPageRequest
            Return exUI
        End Function

        ''' <summary>
        ''' Runs one import pass: reads the conversion setting, loads the Aspose license, resolves
        ''' project fields for project mode, then dispatches on m_ServerType. A configuration or
        ''' folder problem ends the run early with FB_Message set and FB_ItemsProcessed unwritten.
        ''' Failed messages go to the error folder where the protocol has one, and the loop
        ''' continues. Every return value is Normal; failures show through FB_Message or, in some
        ''' places, an exception out of Execute.
        ''' </summary>
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            Dim ImportSuccessfulCount As Int32 = 0

#Region "ConversionFormat"
            ' Setting values 1 and 2 give DocSetRole 1 and 2. An empty setting leaves both
            ' DocSetRole and IQConvFormat at 0. Any other number leaves DocSetRole at 0 but still
            ' passes that number on as the conversion format.
            Dim DocSetRole As Int32 = 0
            Dim IQConvFormatString As String
            Dim IQConvFormat As Int32
            IQConvFormatString = Context.Business.Settings.GetPropertyValue("IndexingQueueConversion")
            If (String.IsNullOrEmpty(IQConvFormatString) = False) Then
                IQConvFormat = Convert.ToInt32(IQConvFormatString)
                If IQConvFormat = 1 Then
                    DocSetRole = 1
                ElseIf IQConvFormat = 2 Then
                    DocSetRole = 2
                End If
            End If
#End Region
            ' The license is applied from an embedded resource stream before any Aspose.Email
            ' client or message is created below.
            Dim aspLic As New Aspose.Email.License()
            Dim POB() As Byte = My.Resources.Aspose_Total
            Dim POM As New IO.MemoryStream(POB)
            aspLic.SetLicense(POM)

            ' Field mappings are resolved once per run. If the project cannot be found, the fields
            ' keep whatever they held from an earlier run on this instance.
            If (m_ActionType = ActionTypeEnum.ImportToProject) Then
                FBProject = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_ProjectID), Project)
                If (FBProject Is Nothing = False) Then
                    If m_From > 0 Then FromField = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Field, m_From), Field)
                    If m_Subject > 0 Then SubjectField = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Field, m_Subject), Field)
                    If m_RecDate > 0 Then RecDateField = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Field, m_RecDate), Field)
                End If
            End If


            If m_ServerType = "Microsoft Exchange Server" Then
#Region "Microsoft Exchange Server"

                Try
                    Dim service As ExchangeService = Nothing

                    ' A value outside the five members leaves service as Nothing; the credentials
                    ' line then fails, and the outer catch reports Error[101].
                    Select Case m_ExchangeVersion
                        Case ExchangeVersionEnum.Exchange2010_SP2
                            service = New ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2010_SP2)
                            Exit Select
                        Case ExchangeVersionEnum.Exchange2010_SP1
                            service = New ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2010_SP1)
                            Exit Select
                        Case ExchangeVersionEnum.Exchange2010
                            service = New ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2010)
                            Exit Select
                        Case ExchangeVersionEnum.Exchange2007_SP1
                            service = New ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2007_SP1)
                            Exit Select
                        Case ExchangeVersionEnum.Exchange2013
                            service = New ExchangeService(Microsoft.Exchange.WebServices.Data.ExchangeVersion.Exchange2013)
                            Exit Select
                    End Select

                    ' The credentials carry the domain, and no other mailbox is named, so the
                    ' service works in the mailbox of the user who logs in. The address is https
                    ' when IsSSL is True, otherwise http, followed by ServerName and the fixed EWS
                    ' path.
                    service.Credentials = New System.Net.NetworkCredential(m_UserName, m_Password, m_DomainName)
                    service.Url = New Uri("http" & IIf(m_IsSSL, "s", "") & "://" & m_ServerName & "/EWS/Exchange.asmx")
                    Dim folderToSearch As FolderId = Nothing
                    If m_ImportType = ImportTypeEnum.Inbox Then
                        folderToSearch = WellKnownFolderName.Inbox
                        ' Installs a process-wide certificate callback that accepts the server
                        ' certificate only when the TLS check reported no policy errors. The
                        ' subfolder branch installs the same callback before its first request.
                        System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateRemoteCertificate)
                    ElseIf m_ImportType = ImportTypeEnum.InboxSubfolder Or m_ImportType = ImportTypeEnum.PublicFolder Then
                        Dim folderName As String = ""
                        If m_ImportType = ImportTypeEnum.InboxSubfolder Then
                            folderName = m_ImportInboxSubfolder
                        ElseIf m_ImportType = ImportTypeEnum.PublicFolder Then
                            folderName = m_ImportPublicFolder
                        End If
                        ' Normalizes the path: backslashes become slashes, then one leading and
                        ' one trailing slash are trimmed. For example "\Scans\Incoming\" becomes
                        ' "Scans/Incoming" and splits into "Scans" and "Incoming". An empty path
                        ' yields one empty name, which matches only a folder with an empty display
                        ' name.
                        folderName = folderName.Replace("\", "/")
                        If folderName.StartsWith("/") Then
                            folderName = folderName.Substring(1)
                        End If
                        If folderName.EndsWith("/") Then
                            folderName = folderName.Substring(0, folderName.Length - 1)
                        End If
                        Dim folderNames As List(Of String) = New List(Of String)()
                        folderNames.AddRange(folderName.Split("/".ToCharArray()))
                        Dim Parent As FolderId = Nothing
                        If m_ImportType = ImportTypeEnum.InboxSubfolder Then
                            Parent = WellKnownFolderName.Inbox
                        ElseIf m_ImportType = ImportTypeEnum.PublicFolder Then
                            Parent = WellKnownFolderName.PublicFoldersRoot
                        End If
                        System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateRemoteCertificate)
                        ' This first query only checks that the parent has any subfolders. With
                        ' none, folderToSearch stays Nothing and the Error[2] check below ends the
                        ' run.
                        Dim findResults = service.FindFolders(Parent, New FolderView(Integer.MaxValue))
                        If findResults.TotalCount > 0 Then
                            ' Walks the path one level at a time, starting at depth 0; see
                            ' FindSubFolder.
                            Dim targetFolderId As FolderId = FindSubFolder(service, Parent, 0, folderNames)
                            If targetFolderId Is Nothing Then
                                If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[1]: Could not find subfolder '{0}' for address '{1}'.", folderName, m_EmailAddress), "FAIL")
                                SetReturnMessage(String.Format("Mailbox Import Error[1]: Could not find subfolder '{0}' for address '{1}'.", folderName, m_EmailAddress))
                                Return FBEnumerations.RoutingRuleResult.Normal
                            Else
                                If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Found subfolder '{0}' for address '{1}'.", folderName, m_EmailAddress), "PASS")
                                folderToSearch = targetFolderId
                                folderToSearch = targetFolderId
                            End If
                        End If
                    End If
                    ' Reached when the import type matched no branch or the parent folder had no
                    ' subfolders.
                    If folderToSearch Is Nothing Then
                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[2]: Could not determine folder ('{0}','{1}','{2}') for address '{3}'.", m_ImportType, m_ImportInboxSubfolder, m_ImportPublicFolder, m_EmailAddress), "FAIL")
                        SetReturnMessage(String.Format("Mailbox Import Error[2]: Could not determine folder ('{0}','{1}','{2}') for address '{3}'.", m_ImportType, m_ImportInboxSubfolder, m_ImportPublicFolder, m_EmailAddress))
                        Return FBEnumerations.RoutingRuleResult.Normal
                    End If
                    ' Only the first 100 items of the folder are fetched per run, with no paging.
                    ' Each processed message is then deleted or moved, so later runs reach the
                    ' rest.
                    Dim view As New ItemView(100)
                    Dim findResultsItems As FindItemsResults(Of Item) = service.FindItems(folderToSearch, view)
                    For Each foundItem As Item In findResultsItems

                        ' Items that are not email messages are skipped and left in the folder.
                        If (TypeOf foundItem Is EmailMessage) Then

                            Dim email As EmailMessage = CType(foundItem, EmailMessage)

                            ' Two loads in this order. The first fetches only the MIME content,
                            ' whose bytes are copied out at once. The second loads the default
                            ' properties (body, sender, recipients, subject, attachments) used
                            ' below.
                            email.Load(New PropertySet({ItemSchema.MimeContent}))
                            Dim rawContent As Byte() = email.MimeContent.Content
                            email.Load()
                            If (m_DiagnosticLevel >= 1) Then SetDiagnostics(String.Format("Mailbox Import: Found some email and will not perform action"), "PASS")
                            Try
                                ' Whole-message mode stores the raw MIME as one EML document;
                                ' attachments-only mode stores each file attachment instead.
                                If m_AttachmentsOnly = False Then
                                    'Need Email to be saved as an eml file
                                    Dim ThisDoc = New Document
                                    ' In queue mode the document gets no file and Unindexed
                                    ' status. In project mode a new project file is created first
                                    ' and the document is attached to it. The rethrow keeps only
                                    ' the message text and lands in the per-message catch, which
                                    ' moves the email to the error folder.
                                    ThisDoc.FileID = 0
                                    ThisDoc.Extension = "EML"
                                    If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                                        ThisDoc.RelProjectID = m_RelatedProjectID
                                        ThisDoc.Status = FBEnumerations.DocumentStatus.Unindexed
                                    Else
                                        Try
                                            Dim NewFileID As Long = CreateNewFile(Me.m_ProjectID, email)
                                            ThisDoc.FileID = NewFileID
                                        Catch ex As Exception
                                            Throw New Exception(ex.Message)
                                        End Try
                                    End If
                                    ' The body text becomes the document's full text, while the
                                    ' stored binary is the raw MIME captured before the second
                                    ' Load.
                                    ThisDoc.FullText = email.Body.Text
                                    ThisDoc.BinaryData = rawContent
                                    If (SelectedUserAssociation Is Nothing = False) Then
                                        If SelectedUserAssociation.UserID > 0 Then
                                            ThisDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                            ThisDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                            ThisDoc.UserCreated = SelectedUserAssociation.UserID
                                            ThisDoc.UserFiled = SelectedUserAssociation.UserID
                                            ThisDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                        End If
                                    End If
                                    ' The eform rows are added after the save and written with
                                    ' SyncCollection. Their EXCHANGE_IMPORT_ names differ from the
                                    ' MAILBOX_IMPORT_ names that IndexMail uses for IMAP and POP3
                                    ' mail.
                                    Context.Business.SaveObjectItem(ThisDoc)
                                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Putting the email specific info in EformData so it can be used later"), "PASS")
                                    Dim Eform1 As EformData = ThisDoc.EformData.AddNew
                                    Eform1.FieldName = "EXCHANGE_IMPORT_FROM_ADDR"
                                    Eform1.FieldValue = email.From.ToString
                                    Dim Eform2 As EformData = ThisDoc.EformData.AddNew
                                    Eform2.FieldName = "EXCHANGE_IMPORT_TO_ADDR"
                                    ' Only the To recipients are kept: two recipients become their
                                    ' two addresses separated by a semicolon and a space.
                                    Eform2.FieldValue = String.Join("; ", email.ToRecipients.Select(Function(r) r.Address))
                                    Dim Eform3 As EformData = ThisDoc.EformData.AddNew
                                    Eform3.FieldName = "EXCHANGE_IMPORT_SUBJECT"
                                    Eform3.FieldValue = email.Subject
                                    Context.Business.SyncCollection(ThisDoc.EformData, ThisDoc, FBEnumerations.SyncType.EFormData)

                                    ' In whole-message mode the count grows by one per message.
                                    ImportSuccessfulCount += 1


                                Else 'attachments only
                                    ' ProjectFileNumber stays 0 in queue mode. In project mode one
                                    ' file is created per message, and every attachment's
                                    ' documents go under it. A message without attachments stores
                                    ' nothing but is still moved or deleted below.
                                    Dim ProjectFileNumber As Long = 0

                                    If (email.HasAttachments = True) Then
                                        If (m_ActionType = ActionTypeEnum.ImportToProject) Then
                                            Try
                                                ProjectFileNumber = CreateNewFile(Me.m_ProjectID, email)
                                            Catch ex As Exception
                                                Throw New Exception(ex.Message)
                                            End Try
                                        End If

                                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Found attachments on email."), "PASS")
                                        Try
                                            'get inline attachments that are pictures, drop all others
                                            For Each emailAttachment As Microsoft.Exchange.WebServices.Data.Attachment In email.Attachments
                                                ' Inline parts are skipped. For Exchange2007_SP1 an
                                                ' attachment counts as inline when its ContentId
                                                ' contains "@"; other versions use IsInline.
                                                Dim ImageAtt As Boolean = False
                                                If (m_ExchangeVersion = ExchangeVersionEnum.Exchange2007_SP1) Then
                                                    If (emailAttachment.ContentId Is Nothing = False) Then
                                                        If (emailAttachment.ContentId.Contains("@") = True) Then
                                                            ImageAtt = True
                                                        End If
                                                    End If
                                                Else
                                                    ImageAtt = emailAttachment.IsInline
                                                End If

                                                If ImageAtt = False Then
                                                    ' Item attachments, such as attached messages, are
                                                    ' skipped; only file attachments are stored.
                                                    If (TypeOf emailAttachment Is FileAttachment) Then
                                                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Only saving file attachments, and not other email items."), "PASS")
                                                        Dim fileAtt As FileAttachment = CType(emailAttachment, FileAttachment)
                                                        ' The attachment is loaded here so that Content
                                                        ' holds its bytes before they are read below.
                                                        emailAttachment.Load()
                                                        'NOTE: see comment at bottom of this file
                                                        Dim attExtension As String = LookupExtension(fileAtt)
                                                        'GC.Collect is a workaround to the OutOfMemory Exception when running mass imports.
                                                        'Memory management may still need a more complete solution.
                                                        System.GC.Collect()
                                                        System.GC.WaitForPendingFinalizers()
                                                        Dim newDoc As New Document
                                                        Dim SavedDocs As New List(Of Document)
                                                        'create new document setroles to get each cell of a doxcollection
                                                        If (m_BreakType <> FBEnumerations.BreakTypeEnum.NoBreaking) And ("PDF,TIF,TIFF".Contains(attExtension.ToUpper)) Then
                                                            ' Breaking applies only when a break type is chosen
                                                            ' and the uppercased extension occurs in the text
                                                            ' "PDF,TIF,TIFF". The attachment is split into one
                                                            ' document per page, and pages collect in PageColl2
                                                            ' until a break page arrives.
                                                            Dim DocColl As DocumentCollection

                                                            'Convert F404+1 sort = 2
                                                            DocColl = SplitPagesByType(fileAtt.Content, attExtension, DocSetRole)
                                                            Dim PgCnt2 As Integer = 1 'sort = 2
                                                            Dim PageColl2 As New DocumentCollection
                                                            For Each page2 As Document In DocColl
                                                                Dim IsBreakPage2 As Boolean = False
                                                                ' Blank-page test by size: with the default
                                                                ' threshold of 6000, a 4,200-byte page is a break
                                                                ' and a 7,000-byte page is not.
                                                                If (m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnBlankPage) And (page2.BinaryData.Length <= m_BreakThreshold) Then
                                                                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: This tif document is less than the blank page threshold number, this is a break."), "PASS")
                                                                    IsBreakPage2 = True
                                                                ElseIf (m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnJalneVanBarcode) Then
                                                                    ' The barcode reader is called with a fixed
                                                                    ' identifier string. The page is a break when any
                                                                    ' barcode read from it has the text "00F00"; other
                                                                    ' barcodes are ignored.
                                                                    Dim barcodeList As List(Of BarcodeInfo) = page2.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")
                                                                    Dim HasF00Barcode As Boolean = False
                                                                    For Each BarInfo As BarcodeInfo In barcodeList
                                                                        If BarInfo.Text = "00F00" Then
                                                                            HasF00Barcode = True
                                                                            Exit For
                                                                        End If
                                                                    Next
                                                                    If HasF00Barcode = True Then
                                                                        IsBreakPage2 = True
                                                                    End If
                                                                End If
                                                                ' On a break, the pages gathered so far are saved as
                                                                ' one set and recorded for eform rows, and a new
                                                                ' collection starts. For pages A, blank, B, C with
                                                                ' discarding on, the sets are [A] and [B, C]; with
                                                                ' discarding off they are [A] and [blank, B, C]. A
                                                                ' break before any content leaves an empty
                                                                ' collection, which the save method skips.
                                                                If IsBreakPage2 = True Then
                                                                    For Each savedPage As Document In PageColl2
                                                                        SavedDocs.Add(savedPage)
                                                                    Next
                                                                    SaveCollectionToIndexingQueueOrProject(PageColl2, IQConvFormat, attExtension, fileAtt.Content, ProjectFileNumber)
                                                                    PageColl2 = New DocumentCollection
                                                                    If m_DiscardBreakPage = False Then
                                                                        PageColl2.Add(page2)
                                                                    End If
                                                                Else
                                                                    PageColl2.Add(page2)
                                                                End If

                                                            Next
                                                            ' Saves the pages after the last break, so a file
                                                            ' without break pages becomes a single set.
                                                            For Each savedPage As Document In PageColl2
                                                                SavedDocs.Add(savedPage)
                                                            Next
                                                            SaveCollectionToIndexingQueueOrProject(PageColl2, IQConvFormat, attExtension, fileAtt.Content, ProjectFileNumber)
                                                            PageColl2 = New DocumentCollection
                                                        Else
                                                            ' Unsplit path. In queue mode the whole attachment
                                                            ' becomes one Unindexed document. In project mode
                                                            ' each document that AddDocumentFromBytes produces
                                                            ' is attached to the message's project file.
                                                            newDoc.FileID = 0
                                                            If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                                                                newDoc.RelProjectID = m_RelatedProjectID
                                                                newDoc.Extension = attExtension
                                                                newDoc.Status = FBEnumerations.DocumentStatus.Unindexed
                                                                newDoc.BinaryData = fileAtt.Content
                                                                If (SelectedUserAssociation Is Nothing = False) Then
                                                                    If SelectedUserAssociation.UserID > 0 Then
                                                                        newDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                                                        newDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                                                        newDoc.UserCreated = SelectedUserAssociation.UserID
                                                                        newDoc.UserFiled = SelectedUserAssociation.UserID
                                                                        newDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                                                    End If
                                                                End If
                                                                Context.Business.SaveObjectItem(newDoc)
                                                                SavedDocs.Add(newDoc)
                                                            Else
                                                                Dim saveCollection As New DocumentCollection()
                                                                newDoc.BinaryData = fileAtt.Content
                                                                saveCollection.AddDocumentFromBytes(newDoc.BinaryData, attExtension)

                                                                For Each currentDoc As Document In saveCollection
                                                                    currentDoc.FileID = ProjectFileNumber
                                                                    If (SelectedUserAssociation Is Nothing = False) Then
                                                                        If SelectedUserAssociation.UserID > 0 Then
                                                                            currentDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                                                            currentDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                                                            currentDoc.UserCreated = SelectedUserAssociation.UserID
                                                                            currentDoc.UserFiled = SelectedUserAssociation.UserID
                                                                            currentDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                                                        End If
                                                                    End If
                                                                    ' Each project document is wired to the business
                                                                    ' context and saved with its own Save, instead of
                                                                    ' through SaveObjectItem.
                                                                    Context.Business.WireObject(currentDoc)
                                                                    currentDoc.Save()
                                                                    SavedDocs.Add(currentDoc)
                                                                Next
                                                            End If
                                                        End If

                                                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Putting the email specific info in EformData so it can be used later."), "PASS")
                                                        ' Every document recorded for this attachment, each
                                                        ' page of a split set included, gets the same
                                                        ' sender, recipient and subject rows. The combined
                                                        ' PDF that conversion format 1 adds is not in this
                                                        ' list, so it gets no rows.
                                                        For Each savedDoc As Document In SavedDocs
                                                            Dim Eform1 As EformData = savedDoc.EformData.AddNew
                                                            Eform1.FieldName = "EXCHANGE_IMPORT_FROM_ADDR"
                                                            Eform1.FieldValue = email.From.ToString
                                                            Dim Eform2 As EformData = savedDoc.EformData.AddNew
                                                            Eform2.FieldName = "EXCHANGE_IMPORT_TO_ADDR"
                                                            Eform2.FieldValue = String.Join("; ", email.ToRecipients.Select(Function(r) r.Address))
                                                            Dim Eform3 As EformData = savedDoc.EformData.AddNew
                                                            Eform3.FieldName = "EXCHANGE_IMPORT_SUBJECT"
                                                            Eform3.FieldValue = email.Subject
                                                            Context.Business.SyncCollection(savedDoc.EformData, savedDoc, FBEnumerations.SyncType.EFormData)
                                                        Next
                                                        ' In this mode the count grows by one per stored
                                                        ' file attachment, not per message.
                                                        ImportSuccessfulCount += 1
                                                    End If ' end If (TypeOf emailAttachment Is FileAttachment) Then
                                                End If
                                            Next
                                        Finally

                                        End Try
                                    End If
                                End If
                                ' Reached after a successful import in either mode, including
                                ' messages with nothing to store.
                                If (m_MoveToType = MoveToTypeEnum.MoveToDeletedItems) Then
                                    email.Delete(DeleteMode.MoveToDeletedItems)
                                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Moving email to Deleted Items"), "PASS")
                                ElseIf (m_MoveToType = MoveToTypeEnum.MoveToFolder) Then
                                    ' The target is searched among direct subfolders of the
                                    ' message's current folder by comparing uppercased display
                                    ' names. When several folders match, the last one in the
                                    ' result is used.
                                    Dim moveFindResults = service.FindFolders(email.ParentFolderId, New FolderView(Integer.MaxValue))
                                    If (moveFindResults Is Nothing = False) Then
                                        Dim folderMatch As Integer = -1
                                        For i As Integer = 0 To moveFindResults.Count - 1
                                            Dim currentMatchFolder As Folder = moveFindResults.ElementAtOrDefault(i)
                                            If (currentMatchFolder.DisplayName.ToUpper() = m_MoveToFolder.ToUpper()) Then
                                                folderMatch = i
                                            End If
                                        Next
                                        ' A missing target ends the whole run. This message and
                                        ' the remaining ones stay in place, and FB_ItemsProcessed
                                        ' is not written.
                                        If (folderMatch = -1) Then
                                            If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[3]: Could not find subfolder '{0}' to move to.", m_MoveToFolder), "FAIL")
                                            SetReturnMessage(String.Format("Mailbox Import Error[3]: Could not find subfolder '{0}' to move to.", m_MoveToFolder))
                                            Return FBEnumerations.RoutingRuleResult.Normal
                                        End If
                                        Try
                                            ' A move is a copy followed by a hard delete. If the
                                            ' copy throws, the original stays and the run ends
                                            ' with Error[4].
                                            email.Copy(moveFindResults.ElementAtOrDefault(folderMatch).Id)
                                            email.Delete(DeleteMode.HardDelete)
                                            If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Moving email from parent folder '{0}'.", moveFindResults.ElementAtOrDefault(folderMatch).Id), "PASS")
                                        Catch ex As Exception
                                            If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[4]: Error moving email: '{0}'.", ex.ToString()), "FAIL")
                                            SetReturnMessage(String.Format("Mailbox Import Error[4]: Error moving email: '{0}'.", ex.ToString()))
                                            Return FBEnumerations.RoutingRuleResult.Normal
                                        End Try
                                    Else
                                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[5]: Could not find subfolder '{0}' to move to.", m_MoveToFolder), "FAIL")
                                        SetReturnMessage(String.Format("Mailbox Import Error[5]: Could not find subfolder '{0}' to move to.", m_MoveToFolder))
                                        Return FBEnumerations.RoutingRuleResult.Normal
                                    End If
                                End If
                            Catch ex As Exception
                                'There is an error and we need to catch it and try to save the email in an error folder
                                Dim savedFlag As Boolean = False
                                ' Error path for this message: the Inbox's direct subfolders are
                                ' searched for one named exactly ERRORFOLDERNAME, which is created
                                ' under the Inbox if missing. The message is then copied there,
                                ' hard-deleted and logged. Any exception here reaches the outer
                                ' catch and ends the run with Error[101].
                                Dim ErrorFolder As Folder = Nothing
                                Dim EmailSubject As String = email.Subject
                                Dim findResults = service.FindFolders(WellKnownFolderName.Inbox, New FolderView(Integer.MaxValue))
                                If (findResults Is Nothing = False) Then
                                    Dim folderMatch As Integer = -1
                                    For i As Integer = 0 To findResults.Count - 1
                                        Dim currentMatchFolder As Folder = findResults.ElementAtOrDefault(i)
                                        If currentMatchFolder.DisplayName.Equals(ERRORFOLDERNAME) Then
                                            savedFlag = True
                                            ErrorFolder = currentMatchFolder
                                            Exit For
                                        End If
                                    Next
                                End If
                                If savedFlag = False Then
                                    ErrorFolder = New Folder(service)
                                    ErrorFolder.DisplayName = ERRORFOLDERNAME
                                    ErrorFolder.Save(WellKnownFolderName.Inbox)
                                End If
                                email.Copy(ErrorFolder.Id)
                                email.Delete(DeleteMode.HardDelete)
                                LogBadFile(EmailSubject)
                            End Try
                        End If
                    Next
                Catch ex As Exception
                    ' Catches connection, folder lookup and error-folder failures for the whole
                    ' Exchange branch; the full exception text goes into FB_Message.
                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[101]: '{0}'.", ex.ToString()), "FAIL")
                    SetReturnMessage(String.Format("Mailbox Import Error[101]: '{0}'.", ex.ToString()))
                    Return FBEnumerations.RoutingRuleResult.Normal
                End Try

#End Region
            ElseIf m_ServerType = "Gmail" Or m_ServerType = "Yahoo Mail" Or m_ServerType = "Other-IMAP" Then
#Region "Gmail,YahooMail,Other-IMAP"
                ' Gmail, Yahoo Mail and Other-IMAP share this branch. The port is the Other-IMAP
                ' port when one is given, otherwise 993. Implicit SSL is set only when IMAPIsSSL
                ' is True. A port that is not a number fails Convert.ToInt32 and ends the run with
                ' the connection message.
                Dim oImapClient As New ImapClient(m_ServerName, m_UserName, m_Password)
                Try
                    If ((m_ServerType = "Other-IMAP") And (String.IsNullOrEmpty(m_IMAPPort) = False)) Then
                        oImapClient.Port = Convert.ToInt32(m_IMAPPort)
                    Else
                        oImapClient.Port = 993
                    End If
                    If (m_IMAPIsSSL) Then
                        oImapClient.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
                    End If
                Catch ex As Exception
                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Failed in establishing connection: '{0}'.", ex.ToString()), "FAIL")
                    SetReturnMessage(String.Format("Mailbox Import: Failed in establishing connection: '{0}'.", ex.ToString()))
                    Return FBEnumerations.RoutingRuleResult.Normal
                End Try
                ' flds collects every folder name on the server, filled depth-first by
                ' GetAllFolders, and is used to check the import, move and error folder names.
                Dim flds As New List(Of String)
                Dim MsgFoundFlag As Boolean = False
                Dim HasErrorFolderFlag As Boolean = False
                Dim MsgMovedFlag As Boolean = False
                Dim ImportFolder As ImapFolderInfo = Nothing
                Dim MoveFolder As ImapFolderInfo = Nothing

                For Each ImapFolder As ImapFolderInfo In oImapClient.ListFolders()
                    GetAllFolders(ImapFolder.Name, oImapClient, flds)
                Next

                'Check
                Try
                    ' Inbox is opened by its literal name without consulting flds. A named folder
                    ' must appear in flds, compared ignoring case, and is then opened by the
                    ' configured name.
                    If (m_IMAPRestoreImportFolder = IMAPImportType.ImportInbox) Then
                        ImportFolder = oImapClient.GetFolderInfo("Inbox")
                        MsgFoundFlag = True
                    ElseIf (m_IMAPRestoreImportFolder = IMAPImportType.ImportMailBoxFolder) Then
                        For Each fldName As String In flds
                            If (String.Compare(m_IMAPRestoreIMailBoxFolder, fldName, True) = 0) Then
                                ImportFolder = oImapClient.GetFolderInfo(m_IMAPRestoreIMailBoxFolder)
                                MsgFoundFlag = True
                                Exit For
                            End If
                        Next
                    End If
                    ' With import type None, or a named folder that is missing, the client is
                    ' disposed and the run ends before any message is read.
                    If MsgFoundFlag = False Then
                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format(" Mailbox Import Error[3]: Could not find MailBox Folder '{0}' to  import Mails from.", m_IMAPRestoreIMailBoxFolder), "FAIL")
                        SetReturnMessage(String.Format(" Mailbox Import Error[3]: Could not find MailBox Folder '{0}' to  import Mails from.", m_IMAPRestoreIMailBoxFolder))
                        oImapClient.Dispose()
                        Return FBEnumerations.RoutingRuleResult.Normal
                    End If

                    ' MsgMovedFlag tells the message loop whether to delete or move: it is set for
                    ' DeletePermanently, and for MoveToMailboxFolder only when the named folder is
                    ' in flds.
                    If (m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently) Then
                        MsgMovedFlag = True
                    ElseIf (m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder) Then

                        For Each fldName As String In flds
                            If (String.Compare(m_IMAPRestoreMMailBoxFolder, fldName, True) = 0) Then
                                MoveFolder = oImapClient.GetFolderInfo(m_IMAPRestoreMMailBoxFolder)
                                MsgMovedFlag = True
                                Exit For
                            End If
                        Next
                    End If
                    'Check ERROR_FOLDER Exist or Not
                    For Each fldName As String In flds
                        ' Exact, case-sensitive comparison with ERRORFOLDERNAME; the loop runs on
                        ' after a match without effect.
                        If (fldName.Equals(ERRORFOLDERNAME)) Then
                            HasErrorFolderFlag = True
                        End If
                    Next
                    'Need to check the existence of ERROR_FOLDER depending on the specified option
                    If (m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder And Not MsgMovedFlag) Then
                        ' A missing move target ends the run before any message is touched.
                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format(" Could not find specified MailBox Folder '{0}' to  move  Mails to.", m_IMAPRestoreMMailBoxFolder), "FAIL")
                        SetReturnMessage(String.Format(" Could not find specified MailBox Folder '{0}' to  move  Mails to.", m_IMAPRestoreMMailBoxFolder))
                        oImapClient.Dispose()
                        Return FBEnumerations.RoutingRuleResult.Normal
                    End If
                Catch ex As Exception
                    ' Any exception during the folder checks produces one generic folder error.
                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[3]: Could not find MailBox Folder"), "FAIL")
                    SetReturnMessage((String.Format("Mailbox Import: Error[3]: Could not find MailBox Folder")))
                    oImapClient.Dispose()
                    Return FBEnumerations.RoutingRuleResult.Normal
                End Try


                'Select IMap folder 
                oImapClient.SelectFolder(ImportFolder.Name)
                ' An empty folder ends the run without writing FB_ItemsProcessed.
                If (oImapClient.CurrentFolder.TotalMessageCount = 0) Then
                    oImapClient.Dispose()
                    Return FBEnumerations.RoutingRuleResult.Normal
                End If
                Try
                    Try
                        ' Messages are listed once; each is then fetched, indexed and handled by
                        ' its sequence number.
                        Dim MsgItems As ImapMessageInfoCollection = oImapClient.ListMessages()
                        For Each msgInfo As ImapMessageInfo In MsgItems
                            Try

                                Dim mailMsgInfo As MailMessage = oImapClient.FetchMessage(msgInfo.SequenceNumber)
                                ' IndexMail returns 1 per message in whole-message mode, or the
                                ' number of attachments in attachments-only mode.
                                ImportSuccessfulCount += IndexMail(mailMsgInfo, DocSetRole, IQConvFormat)

                                If MsgMovedFlag = True Then
                                    ' Deletes here only mark messages. CommitDeletes applies them
                                    ' after the loop, so the sequence numbers from ListMessages
                                    ' keep pointing at the same messages while the loop runs.
                                    If m_IMAPRestoreMoveToFolder = IMAPMoveToType.DeletePermanently Then
                                        oImapClient.DeleteMessage(msgInfo.SequenceNumber)
                                    ElseIf m_IMAPRestoreMoveToFolder = IMAPMoveToType.MoveToMailboxFolder Then
                                        ' A move is a copy into the target folder followed by a
                                        ' delete of the original.
                                        oImapClient.CopyMessage(msgInfo.SequenceNumber, m_IMAPRestoreMMailBoxFolder)
                                        oImapClient.DeleteMessage(msgInfo.SequenceNumber)
                                    End If
                                End If
                            Catch ex As Exception
                                'There is an error and we need to catch it and try to save the email in an error folder
                                Dim EmailSubject As String = msgInfo.Subject
                                ' A failed message is moved to the error folder, which is created
                                ' on the first failure if flds had none. HasErrorFolderFlag
                                ' prevents a second create in the same run. If this recovery
                                ' throws, the exception leaves the loop through the outer catch.
                                If HasErrorFolderFlag = False Then
                                    oImapClient.CreateFolder(ERRORFOLDERNAME)  ' Then Create Folder ERROR_FOLDER
                                    HasErrorFolderFlag = True
                                End If
                                oImapClient.CopyMessage(msgInfo.SequenceNumber, ERRORFOLDERNAME)
                                oImapClient.DeleteMessage(msgInfo.SequenceNumber)
                                LogBadFile(EmailSubject)
                            End Try
                        Next
                        ' Applies every delete marked during the loop, including those for
                        ' messages copied to the move target or the error folder.
                        oImapClient.CommitDeletes()
                    Catch ex As Exception
                        ' Sets the failure message and throws a new exception carrying only the
                        ' original message text, so Execute itself throws; the Finally still
                        ' disposes the client.
                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[3]: Could not find or delete  Mails"), "FAIL")
                        SetReturnMessage(String.Format("Mailbox Import: Error[3]: Could not find or delete  Mails"))
                        Throw New System.Exception(ex.Message)
                    End Try
                Finally
                    oImapClient.Dispose()
                End Try
#End Region
            ElseIf m_ServerType = "Hotmail" Or m_ServerType = "Other-POP3" Then
#Region "Hotmail,Other-POP3"
                ' Hotmail and Other-POP3 share this branch. The port is the Other-POP3 text when
                ' given, through implicit conversion, otherwise 995; implicit SSL follows
                ' POPIsSSL. POP3 offers one mailbox, so this branch has no folder lookup, move
                ' target or error folder.
                Dim oPop3Client As New Pop3Client(m_ServerName, m_UserName, m_Password)
                Try
                    If ((m_ServerType = "Other-POP3") And (String.IsNullOrEmpty(m_POPPort) = False)) Then
                        oPop3Client.Port = m_POPPort
                    Else
                        oPop3Client.Port = 995
                    End If
                    If (m_POPIsSSL) Then
                        oPop3Client.SecurityOptions = Aspose.Email.Clients.SecurityOptions.SSLImplicit
                    End If
                Catch ex As Exception
                    If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Cannot connect to POP Mailbox '{0}'.", ex.ToString()), "FAIL")
                    SetReturnMessage(String.Format("Mailbox Import: Cannot connect to POP Mailbox '{0}'.", ex.ToString()))
                    Return FBEnumerations.RoutingRuleResult.Normal
                End Try

                Dim HasErrorFolderFlag As Boolean = False
                Dim MsgMovedFlag As Boolean = False

                ' False ends the run with the Inbox-not-found message before the mailbox is read.
                If (m_POPRestoreImportFolder = True) Then
                    MsgMovedFlag = True
                Else
                    SetReturnMessage(String.Format("Mailbox Import: Error[3]: Could not find MailBox Folder '{0}' to  import  Mails from.", "Inbox"))
                    oPop3Client.Dispose()
                    Return FBEnumerations.RoutingRuleResult.Normal
                End If

                Dim Subject As String = String.Empty
                ' Messages are addressed by position, from 1 up to the count read here.
                Dim count As Integer = oPop3Client.GetMessageCount()
                Try
                    Try

                        For j As Integer = 1 To count
                            Try
                                ' Each message is fetched and indexed. When POPRestoreMoveToFolder
                                ' is True it is then marked for deletion. A failure is only
                                ' logged, and the message stays on the server.
                                Dim Email As MailMessage = oPop3Client.FetchMessage(j)
                                Subject = Email.Subject
                                ImportSuccessfulCount += IndexMail(Email, DocSetRole, IQConvFormat)

                                'Hotmail server do not support DELETE_PERMANENTLY option so that
                                'only option 1 is Active
                                If m_POPRestoreMoveToFolder = True Then oPop3Client.DeleteMessage(j)

                            Catch ex As Exception
                                'There is an error and we need to catch it and try to save the email in an error folder
                                LogBadFile(Subject)
                            End Try
                        Next j
                        ' Marked deletions take effect only here, after every message has been
                        ' read, which keeps positions 1 to count stable during the loop.
                        oPop3Client.CommitDeletes()
                    Catch ex As Exception
                        ' As in the IMAP branch, the failure is reported and then thrown again
                        ' with only its message text.
                        If (m_DiagnosticLevel >= 0) Then SetDiagnostics(String.Format("Mailbox Import: Error[3]: Could not find or delete  Mails"), "FAIL")
                        SetReturnMessage(String.Format(" Mailbox Import Error[3]: Could not find or delete  Mails"))
                        Throw New System.Exception(ex.Message)

                    End Try
                Finally
                    oPop3Client.Dispose()
                End Try
#End Region
            End If
            ' Reached only by runs that finish a branch, or by a server type that matches no
            ' branch, which writes 0. The value is the Exchange counter or the sum of IndexMail
            ' results.
            FBFunctions.SetContextVariable("FB_ItemsProcessed", ImportSuccessfulCount.ToString, FBEnumerations.ObjectType.RoutePath, Context)
            Return FBEnumerations.RoutingRuleResult.Normal
        End Function
        ''' <summary>
        ''' Every early exit in Execute calls this, so FB_Message carries the reason the run
        ''' stopped.
        ''' </summary>
        Private Sub SetReturnMessage(ByVal msg As String)
            FBFunctions.SetContextVariable("FB_Message", msg, FBEnumerations.ObjectType.RoutePath, Context)
        End Sub

        Private Sub SetDiagnostics(ByVal msg As String, ByVal result As String)

        End Sub

        ''' <summary>
        ''' Accepts a server certificate only when the TLS check reported no errors. Execute
        ''' installs it as the global callback before the first EWS request.
        ''' </summary>
        Private Shared Function ValidateRemoteCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal policyErrors As SslPolicyErrors) As Boolean
            Return policyErrors = SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Descends the folder tree recursively. At depth d it looks among the direct subfolders of
        ''' parentFolderID for one whose display name equals folderNames(d), and at the last depth
        ''' returns that folder's ID. For "Scans", "Incoming" it finds Scans under the parent, then
        ''' Incoming under Scans. It returns Nothing as soon as a level has no subfolders or no
        ''' match.
        ''' </summary>
        Private Function FindSubFolder(ByVal service As ExchangeService, ByVal parentFolderID As FolderId, ByVal currentDepth As Integer, ByVal folderNames As List(Of String)) As FolderId
            Dim currentFolderName As String = folderNames(currentDepth)
            Dim findResults As FindFoldersResults = service.FindFolders(parentFolderID, New FolderView(Integer.MaxValue))
            If findResults.TotalCount = 0 Then
                Return Nothing
            Else
                Dim targetFolderId As FolderId = Nothing
                For Each match As Folder In findResults
                    ' The first folder with an equal display name is taken; later folders of the
                    ' same name are ignored.
                    If (match.DisplayName = currentFolderName) Then
                        targetFolderId = match.Id
                        Exit For
                    End If
                Next
                If targetFolderId Is Nothing = False Then
                    If currentDepth = folderNames.Count - 1 Then
                        Return targetFolderId
                    Else
                        Return FindSubFolder(service, targetFolderId, currentDepth + 1, folderNames)
                    End If
                Else
                    Return Nothing
                End If
            End If
        End Function
#End Region

#Region "Framework"

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_Exchange_import_16
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "Import items to the Indexing Queue from an IMAP, POP3 or Microsoft Exchange Mailbox"
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "E-Mail Import"
            End Get
        End Property

        ''' <summary>
        ''' Makes no checks, so every configuration is accepted.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

#End Region


#Region "Lookup Extension"
        'lookup the attachment name extension

        Private Function LookupExtension(Att As FileAttachment) As String
            ' Returns the extension without its dot. If the name has a dot that is not its last
            ' character, the text after the last dot is returned with its case kept, so
            ' "scan.final.PDF" gives "PDF". Otherwise the content type is looked up, "image/tiff"
            ' giving "tif", and an unknown or missing type gives "bin". Callers uppercase the
            ' result before comparing it.
            If String.IsNullOrEmpty(Att.Name) = False Then
                If Att.Name.Contains(".") Then
                    If ((Att.Name.LastIndexOf(".")) < (Att.Name.Length - 1)) Then
                        Return Att.Name.Substring(Att.Name.LastIndexOf(".") + 1)
                    End If
                End If
            End If
            'In creating content id types, used the following references:
            'Alphabetical List of ContentTypes
            'http://www.w3schools.com/media/media_mimeref.asp
            If m_ContentTypeLookup Is Nothing = True Then
                'setup the content type lookup
                m_ContentTypeLookup = New Hashtable
                ' Both overloads fill the table in the same way; whichever runs first builds it,
                ' and the other reuses it.
                m_ContentTypeLookup.Add("application/msword", "doc")
                m_ContentTypeLookup.Add("application/octet-stream", "bin")
                m_ContentTypeLookup.Add("application/oda", "oda")
                m_ContentTypeLookup.Add("application/ogg", "ogg")
                m_ContentTypeLookup.Add("application/pdf", "pdf")
                m_ContentTypeLookup.Add("application/postscript", "ps")
                m_ContentTypeLookup.Add("application/rdf+xml", "rdf")
                m_ContentTypeLookup.Add("application/vnd.ms-excel", "xls")
                m_ContentTypeLookup.Add("application/vnd.ms-powerpoint", "ppt")
                m_ContentTypeLookup.Add("application/x-javascript", "js")
                m_ContentTypeLookup.Add("application/x-shockwave-flash", "swf")
                m_ContentTypeLookup.Add("application/xhtml+xml", "xht")
                m_ContentTypeLookup.Add("application/xml", "xml")
                m_ContentTypeLookup.Add("application/xml-dtd", "dtd")
                m_ContentTypeLookup.Add("application/xslt+xml", "xslt")
                m_ContentTypeLookup.Add("application/zip", "zip")
                m_ContentTypeLookup.Add("audio/basic", "au")
                m_ContentTypeLookup.Add("audio/midi", "mid")
                m_ContentTypeLookup.Add("audio/mpeg", "mp3")
                m_ContentTypeLookup.Add("audio/x-aiff", "aif")
                m_ContentTypeLookup.Add("audio/x-mpegurl", "m3u")
                m_ContentTypeLookup.Add("audio/x-pn-realaudio", "ram")
                m_ContentTypeLookup.Add("audio/x-realaudio", "ra")
                m_ContentTypeLookup.Add("audio/x-wav", "wav")
                m_ContentTypeLookup.Add("image/bmp", "bmp")
                m_ContentTypeLookup.Add("image/cgm", "cgm")
                m_ContentTypeLookup.Add("image/gif", "gif")
                m_ContentTypeLookup.Add("image/ief", "ief")
                m_ContentTypeLookup.Add("image/jpeg", "jpg")
                m_ContentTypeLookup.Add("image/png", "png")
                m_ContentTypeLookup.Add("image/svg+xml", "svg")
                m_ContentTypeLookup.Add("image/tiff", "tif")
                m_ContentTypeLookup.Add("image/vnd.djvu", "djv")
                m_ContentTypeLookup.Add("image/x-icon", "ico")
                m_ContentTypeLookup.Add("text/css", "css")
                m_ContentTypeLookup.Add("text/html", "html")
                m_ContentTypeLookup.Add("text/plain", "txt")
                m_ContentTypeLookup.Add("text/richtext", "rtx")
                m_ContentTypeLookup.Add("text/rtf", "rtf")
                m_ContentTypeLookup.Add("text/sgml", "sgml")
                m_ContentTypeLookup.Add("video/mpeg", "mpeg")
                m_ContentTypeLookup.Add("video/quicktime", "mov")
                m_ContentTypeLookup.Add("video/vnd.mpegurl", "mxu")
                m_ContentTypeLookup.Add("video/x-msvideo", "avi")
            End If


            'lookup the attachment content type extension
            Dim newExt As String = "bin"
            ' The content type string is matched as a whole key, so only a value exactly equal to
            ' a table entry resolves.
            If String.IsNullOrEmpty(Att.ContentType) = False Then
                If m_ContentTypeLookup.ContainsKey(Att.ContentType) Then newExt = CType(m_ContentTypeLookup.Item(Att.ContentType), String)
            End If
            Return newExt
        End Function


        ''' <summary>
        ''' Same rules as the EWS overload, for Aspose.Email attachments. The lookup key is
        ''' ContentType.MediaType, so parameters after the media type do not stop a match.
        ''' </summary>
        Private Function LookupExtension(Att As Aspose.Email.Attachment) As String
            If String.IsNullOrEmpty(Att.Name) = False Then
                If Att.Name.Contains(".") Then
                    If ((Att.Name.LastIndexOf(".")) < (Att.Name.Length - 1)) Then
                        Return Att.Name.Substring(Att.Name.LastIndexOf(".") + 1)
                    End If
                End If
            End If
            'In creating content id types, used the following references:
            'Alphabetical List of ContentTypes
            'http://www.w3schools.com/media/media_mimeref.asp
            If m_ContentTypeLookup Is Nothing = True Then
                'setup the content type lookup
                m_ContentTypeLookup = New Hashtable
                m_ContentTypeLookup.Add("application/msword", "doc")
                m_ContentTypeLookup.Add("application/octet-stream", "bin")
                m_ContentTypeLookup.Add("application/oda", "oda")
                m_ContentTypeLookup.Add("application/ogg", "ogg")
                m_ContentTypeLookup.Add("application/pdf", "pdf")
                m_ContentTypeLookup.Add("application/postscript", "ps")
                m_ContentTypeLookup.Add("application/rdf+xml", "rdf")
                m_ContentTypeLookup.Add("application/vnd.ms-excel", "xls")
                m_ContentTypeLookup.Add("application/vnd.ms-powerpoint", "ppt")
                m_ContentTypeLookup.Add("application/x-javascript", "js")
                m_ContentTypeLookup.Add("application/x-shockwave-flash", "swf")
                m_ContentTypeLookup.Add("application/xhtml+xml", "xht")
                m_ContentTypeLookup.Add("application/xml", "xml")
                m_ContentTypeLookup.Add("application/xml-dtd", "dtd")
                m_ContentTypeLookup.Add("application/xslt+xml", "xslt")
                m_ContentTypeLookup.Add("application/zip", "zip")
                m_ContentTypeLookup.Add("audio/basic", "au")
                m_ContentTypeLookup.Add("audio/midi", "mid")
                m_ContentTypeLookup.Add("audio/mpeg", "mp3")
                m_ContentTypeLookup.Add("audio/x-aiff", "aif")
                m_ContentTypeLookup.Add("audio/x-mpegurl", "m3u")
                m_ContentTypeLookup.Add("audio/x-pn-realaudio", "ram")
                m_ContentTypeLookup.Add("audio/x-realaudio", "ra")
                m_ContentTypeLookup.Add("audio/x-wav", "wav")
                m_ContentTypeLookup.Add("image/bmp", "bmp")
                m_ContentTypeLookup.Add("image/cgm", "cgm")
                m_ContentTypeLookup.Add("image/gif", "gif")
                m_ContentTypeLookup.Add("image/ief", "ief")
                m_ContentTypeLookup.Add("image/jpeg", "jpg")
                m_ContentTypeLookup.Add("image/png", "png")
                m_ContentTypeLookup.Add("image/svg+xml", "svg")
                m_ContentTypeLookup.Add("image/tiff", "tif")
                m_ContentTypeLookup.Add("image/vnd.djvu", "djv")
                m_ContentTypeLookup.Add("image/x-icon", "ico")
                m_ContentTypeLookup.Add("text/css", "css")
                m_ContentTypeLookup.Add("text/html", "html")
                m_ContentTypeLookup.Add("text/plain", "txt")
                m_ContentTypeLookup.Add("text/richtext", "rtx")
                m_ContentTypeLookup.Add("text/rtf", "rtf")
                m_ContentTypeLookup.Add("text/sgml", "sgml")
                m_ContentTypeLookup.Add("video/mpeg", "mpeg")
                m_ContentTypeLookup.Add("video/quicktime", "mov")
                m_ContentTypeLookup.Add("video/vnd.mpegurl", "mxu")
                m_ContentTypeLookup.Add("video/x-msvideo", "avi")
            End If


            'lookup the attachment content type extension
            Dim newExt As String = "bin"
            ' The empty check runs on the whole header text, while the lookup uses only the media
            ' type.
            If String.IsNullOrEmpty(Att.ContentType.ToString) = False Then
                If m_ContentTypeLookup.ContainsKey(Att.ContentType.MediaType) Then newExt = CType(m_ContentTypeLookup.Item(Att.ContentType.MediaType), String)
            End If
            Return newExt
        End Function

#End Region

        ''' <summary>
        ''' Turns file bytes into a page collection. For an uppercased extension found in the text
        ''' "PDF,DOC,DOCX,XLS,XLSX", the bytes go into a temporary Document that is converted into a
        ''' doc set, and that DocSet is returned. Other types, such as TIF, go directly into a new
        ''' collection through AddDocumentFromBytes. For PDFs,
        ''' SaveCollectionToIndexingQueueOrProject later reads each page's SortOrder as its page
        ''' number in the original.
        ''' </summary>
        Public Function SplitPagesByType(ByVal Bytes() As Byte, ByVal Ext As String, ByVal DSR As FBEnumerations.DocSetRole) As DocumentCollection
            If ("PDF,DOC,DOCX,XLS,XLSX").Contains(Ext.ToUpper) Then
                Dim TempDoc = New Document()
                TempDoc.BinaryData = Bytes
                TempDoc.Extension = Ext.ToUpper
                TempDoc.ConvertToDocSet(FBEnumerations.DocSetRole.FirstDoc_Excluded, 300, False, FBEnumerations.RouteType.Unknown)
                Return TempDoc.DocSet
            Else
                Dim newDocSet As New DocumentCollection
                newDocSet.AddDocumentFromBytes(Bytes, Ext)
                Return newDocSet
            End If
        End Function

        ''' <summary>
        ''' Auto-indexable documents go to the queue as Unindexed, all others as Indexing_Manual.
        ''' </summary>
        Public Function GetStatusToSaveWith(ByVal FBDoc As Document) As FBEnumerations.DocumentStatus
            If (FBDoc.IsAutoIndexable = True) Then
                Return FBEnumerations.DocumentStatus.Unindexed
            Else
                Return FBEnumerations.DocumentStatus.Indexing_Manual ' Changed Status to Indexing_Manual from Unindexed
            End If
        End Function

        ''' <summary>
        ''' Saves one page collection as a single doc set. All pages share a new GUID and one batch
        ''' time. In queue mode they carry RelatedProjectID and a status from GetStatusToSaveWith;
        ''' in project mode they carry the given FileID. A collection with no active pages saves
        ''' nothing. The layout depends on convFormat and Ext, as below.
        ''' </summary>
        Private Sub SaveCollectionToIndexingQueueOrProject(ByVal bColl As DocumentCollection, ByVal convFormat As Integer, ByVal Ext As String, ByVal OriginalBinary As Byte(), Optional ByVal FileID As Long = 0)

            If bColl.CountActive > 0 Then

                Context.Business.WireCollection(bColl)
                Dim DocSetGuid As Guid = System.Guid.NewGuid()
                Dim BatchDate As DateTime = DateTime.Now

                ' Format 2, or any TIF or TIFF input: pages are saved in order, the first as
                ' FirstDoc_Included and the rest as Sibling, with SortOrder 1, 2, 3 and so on.
                If convFormat = 2 Or ("TIFF,TIF").Contains(Ext.ToUpper) Then
                    Dim pageNum As Integer = 1
                    For Each page As Document In bColl
                        If pageNum = 1 Then
                            page.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                        Else
                            page.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        End If
                        page.DocSetGUID = DocSetGuid
                        If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                            page.RelProjectID = m_RelatedProjectID
                            page.Status = GetStatusToSaveWith(page)
                        Else
                            page.FileID = FileID
                        End If
                        page.SortOrder = pageNum
                        page.BatchDate = BatchDate
                        If (SelectedUserAssociation Is Nothing = False) Then
                            If SelectedUserAssociation.UserID > 0 Then
                                page.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                page.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                page.UserCreated = SelectedUserAssociation.UserID
                                page.UserFiled = SelectedUserAssociation.UserID
                                page.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                            End If
                        End If
                        Context.Business.SaveObjectItem(page)
                        pageNum += 1
                    Next
                Else
                    If convFormat = 1 Then
                        ' Format 1 with a PDF: the set's pages are taken again from the original
                        ' PDF by their SortOrder and joined into one PDF, saved first as
                        ' FirstDoc_Excluded at SortOrder 1. The pages follow as Siblings from
                        ' SortOrder 2. A set of original pages 3, 4 and 5 gives a three-page PDF
                        ' at 1 and siblings at 2, 3 and 4.
                        If Ext.ToUpper = "PDF" Then
                            'Turn the split pages back together and add a cover page of tpe PDf with teh stuff that would have been
                            ' in the PDFSets
                            Dim StartDoc As New Aspose.Pdf.Document(New IO.MemoryStream(OriginalBinary))
                            Dim OutPutDoc As New Aspose.Pdf.Document
                            For Each Pg As Document In bColl
                                ' Aspose.Pdf page indexes start at 1, so SortOrder must be the
                                ' page's 1-based position in OriginalBinary.
                                OutPutDoc.Pages.Add(StartDoc.Pages(CInt(Pg.SortOrder)))
                            Next
                            Dim OutPutStream As New MemoryStream
                            Dim TempDoc As New Document
                            OutPutDoc.Save(OutPutStream)
                            OutPutDoc.Dispose()
                            OutPutStream.Seek(0, IO.SeekOrigin.Begin)
                            ' The combined PDF's bytes are copied out before the stream is closed.
                            TempDoc.BinaryData = OutPutStream.ToArray
                            OutPutStream.Close()
                            OutPutStream.Dispose()

                            TempDoc.Extension = "PDF"
                            If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                                TempDoc.RelProjectID = m_RelatedProjectID
                                TempDoc.Status = GetStatusToSaveWith(TempDoc)
                            Else
                                TempDoc.FileID = FileID
                            End If
                            TempDoc.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Excluded
                            TempDoc.DocSetGUID = DocSetGuid
                            TempDoc.BatchDate = BatchDate
                            TempDoc.SortOrder = 1
                            If (SelectedUserAssociation Is Nothing = False) Then
                                If SelectedUserAssociation.UserID > 0 Then
                                    TempDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                    TempDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                    TempDoc.UserCreated = SelectedUserAssociation.UserID
                                    TempDoc.UserFiled = SelectedUserAssociation.UserID
                                    TempDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                End If
                            End If
                            Context.Business.SaveObjectItem(TempDoc)
                            Dim PgCnt As Integer = 2
                            For Each page As Document In bColl
                                page.DocSetRole = FBEnumerations.DocSetRole.Sibling
                                page.DocSetGUID = DocSetGuid
                                If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                                    page.RelProjectID = m_RelatedProjectID
                                    page.Status = GetStatusToSaveWith(page)
                                Else
                                    page.FileID = FileID
                                End If
                                page.SortOrder = PgCnt
                                page.BatchDate = BatchDate
                                If (SelectedUserAssociation Is Nothing = False) Then
                                    If SelectedUserAssociation.UserID > 0 Then
                                        page.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                        page.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                        page.UserCreated = SelectedUserAssociation.UserID
                                        page.UserFiled = SelectedUserAssociation.UserID
                                        page.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                    End If
                                End If
                                Context.Business.SaveObjectItem(page)
                                PgCnt += 1
                            Next
                            ' Returns so that the general layout below does not save the pages a
                            ' second time.
                            Return
                        End If
                    End If
                    'convert tp tiff
                    Dim pageNum As Integer = 1
                    ' Remaining cases, such as a PDF under format 0, use the same
                    ' first-plus-siblings layout as format 2.
                    For Each page As Document In bColl
                        If (pageNum = 1) Then
                            page.DocSetRole = FBEnumerations.DocSetRole.FirstDoc_Included
                        Else
                            page.DocSetRole = FBEnumerations.DocSetRole.Sibling
                        End If

                        page.DocSetGUID = DocSetGuid
                        If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                            page.RelProjectID = m_RelatedProjectID
                            page.Status = GetStatusToSaveWith(page)
                        Else
                            page.FileID = FileID
                        End If
                        page.SortOrder = pageNum
                        page.BatchDate = BatchDate
                        If (SelectedUserAssociation Is Nothing = False) Then
                            If SelectedUserAssociation.UserID > 0 Then
                                page.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                page.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                page.UserCreated = SelectedUserAssociation.UserID
                                page.UserFiled = SelectedUserAssociation.UserID
                                page.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                            End If
                        End If
                        Context.Business.SaveObjectItem(page)
                        pageNum += 1
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Handler for the control's SplitPages_Request event. It reads the conversion setting the
        ''' way Execute does and returns the split pages through Docs.
        ''' </summary>
        Friend Sub SplitPageRequest(ByVal Bytes() As Byte, ByVal Ext As String, ByRef Docs As DocumentCollection)
            Dim ConvFormatString As String
            Dim conversionFormat As Integer
            Dim DocSetRole As Integer = 0
            ConvFormatString = Context.Business.Settings.GetPropertyValue("IndexingQueueConversion")
            If String.IsNullOrEmpty(ConvFormatString) = False Then
                conversionFormat = Convert.ToInt32(ConvFormatString)
                If conversionFormat = 1 Then
                    DocSetRole = 1
                ElseIf conversionFormat = 2 Then
                    DocSetRole = 2
                End If
            End If
            Docs = SplitPagesByType(Bytes, Ext, DocSetRole)
        End Sub

        ''' <summary>
        ''' Adds FolderName, then recurses into each subfolder listed for it. The list thus holds
        ''' every folder depth-first, each parent before its children, under the names
        ''' ImapFolderInfo.Name gives.
        ''' </summary>
        Private Sub GetAllFolders(ByVal FolderName As String, ByVal Client As ImapClient, ByVal FolderList As List(Of String))
            FolderList.Add(FolderName)
            'Recursive call for sub-folder retrieval
            For Each subFolder As ImapFolderInfo In Client.ListFolders(FolderName)
                GetAllFolders(subFolder.Name, Client, FolderList)
            Next
        End Sub

        ''' <summary>
        ''' Creates a new file in m_ProjectID, saves it and returns Save's result as the file ID.
        ''' For the Exchange server type the mapped fields come from MSEmail, otherwise from AEmail:
        ''' sender address, subject and received date, the Aspose date converted to local time. A
        ''' field is set only when Execute resolved it. Any failure is rethrown with a "Cannot
        ''' create file :" prefix.
        ''' </summary>
        Private Function CreateNewFile(ByVal ProjectID As Long, Optional ByVal MSEmail As Microsoft.Exchange.WebServices.Data.EmailMessage = Nothing, Optional ByVal AEmail As Aspose.Email.MailMessage = Nothing) As Long
            Try
                Dim NewFile As New File
                NewFile.ProjectID = m_ProjectID
                If m_ServerType = "Microsoft Exchange Server" Then
                    If (MSEmail Is Nothing = False) Then
                        ' Values are written into the file by the field's Number, not by its
                        ' FieldID.
                        If (FromField Is Nothing = False) Then NewFile.Field(FromField.Number) = MSEmail.From.Address.ToString
                        If (SubjectField Is Nothing = False) Then NewFile.Field(SubjectField.Number) = MSEmail.Subject.ToString
                        If (RecDateField Is Nothing = False) Then NewFile.Field(RecDateField.Number) = MSEmail.DateTimeReceived.ToString
                    End If
                Else
                    If (AEmail Is Nothing = False) Then
                        If (FromField Is Nothing = False) Then NewFile.Field(FromField.Number) = AEmail.From.Address.ToString
                        If (SubjectField Is Nothing = False) Then NewFile.Field(SubjectField.Number) = AEmail.Subject.ToString
                        If (RecDateField Is Nothing = False) Then NewFile.Field(RecDateField.Number) = AEmail.Date.ToLocalTime.ToString
                    End If
                End If
                Context.Business.WireObject(NewFile)
                Return NewFile.Save
            Catch ex As Exception
                Throw New Exception("Cannot create file : " & ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Stores one Aspose message and returns how many items it counted: 1 in whole-message
        ''' mode, or the number of attachments in attachments-only mode, 0 when there are none.
        ''' Email.Save writes the message to a stream whose bytes become the EML document. Unlike
        ''' the Exchange path there is no inline or file-attachment filter, so every attachment is
        ''' stored.
        ''' </summary>
        Private Function IndexMail(ByRef Email As Aspose.Email.MailMessage, ByVal DocSetRole As FBEnumerations.DocSetRole, ByVal conversionFormat As Integer) As Integer
            Dim ImportSuccessfulCount As Integer
            Dim EmailStream As New MemoryStream
            Email.Save(EmailStream)
            If m_AttachmentsOnly = False Then
                Dim NewEmailDocument As New Document
                NewEmailDocument.FileID = 0
                NewEmailDocument.Extension = "EML"
                ' Queue mode sets the status through GetStatusToSaveWith; project mode creates the
                ' message's file first.
                If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                    NewEmailDocument.RelProjectID = m_RelatedProjectID
                    NewEmailDocument.Status = GetStatusToSaveWith(NewEmailDocument)
                Else
                    Try
                        Dim NewFileID As Long = CreateNewFile(Me.m_ProjectID, Nothing, Email)
                        NewEmailDocument.FileID = NewFileID
                    Catch ex As Exception
                        Throw New Exception(ex.Message)
                    End Try
                End If
                ' The full text is the message body. The binary is the saved stream, rewound
                ' before its bytes are copied out.
                NewEmailDocument.FullText = Email.Body
                EmailStream.Seek(0, IO.SeekOrigin.Begin)
                NewEmailDocument.BinaryData = EmailStream.ToArray
                If (SelectedUserAssociation Is Nothing = False) Then
                    If SelectedUserAssociation.UserID > 0 Then
                        NewEmailDocument.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                        NewEmailDocument.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                        NewEmailDocument.UserCreated = SelectedUserAssociation.UserID
                        NewEmailDocument.UserFiled = SelectedUserAssociation.UserID
                        NewEmailDocument.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                    End If
                End If
                Context.Business.SaveObjectItem(NewEmailDocument)


                ' The eform rows use MAILBOX_IMPORT_ names, not the EXCHANGE_IMPORT_ names of the
                ' Exchange path; the To value is the whole address collection as text.
                Dim Eform1 As EformData = NewEmailDocument.EformData.AddNew
                Eform1.FieldName = "MAILBOX_IMPORT_FROM_ADDR"
                Eform1.FieldValue = Email.From.ToString
                Dim Eform2 As EformData = NewEmailDocument.EformData.AddNew
                Eform2.FieldName = "MAILBOX_IMPORT_TO_ADDR"
                Eform2.FieldValue = Email.To.ToString
                Dim Eform3 As EformData = NewEmailDocument.EformData.AddNew
                Eform3.FieldName = "MAILBOX_IMPORT_SUBJECT"
                Eform3.FieldValue = Email.Subject.ToString
                Context.Business.SyncCollection(NewEmailDocument.EformData, NewEmailDocument, FBEnumerations.SyncType.EFormData)
                ImportSuccessfulCount += 1
                EmailStream.Flush()
                EmailStream = Nothing

            Else 'attachments only
                Dim ProjectFileNumber As Long = 0
                ' A message without attachments adds nothing to the count and creates no project
                ' file.
                If Email.Attachments.Count > 0 Then
                    ProjectFileNumber = 0
                    ' One project file per message; all of its attachments' documents go under it.
                    If (m_ActionType = ActionTypeEnum.ImportToProject) Then
                        Try
                            ProjectFileNumber = CreateNewFile(Me.m_ProjectID, Nothing, Email)
                        Catch ex As Exception
                            Throw New Exception(ex.Message)
                        End Try
                    End If
                    For Each att As Aspose.Email.Attachment In Email.Attachments
                        Dim mailAttachment As Aspose.Email.Attachment = att
                        'NOTE: see comment at bottom of this file
                        Dim attExtension As String = LookupExtension(mailAttachment)
                        'GC.Collect is a workaround to the OutOfMemory Exception when running mass imports.
                        'Memory management may still need a more complete solution.
                        System.GC.Collect()
                        System.GC.WaitForPendingFinalizers()
                        Dim newDoc As New Document
                        Dim SavedDocs As New List(Of Document)
                        Dim attStream As New MemoryStream
                        ' Each attachment is written to its own stream, whose bytes feed the
                        ' split, the queue document or the project documents.
                        mailAttachment.Save(attStream)
                        'create new document setroles to get each cell of a DocColl
                        If (m_BreakType <> FBEnumerations.BreakTypeEnum.NoBreaking) And ("PDF,TIF,TIFF").Contains(attExtension.ToUpper) Then
                            Dim DocColl As DocumentCollection

                            'Convert F404+1 sort = 2
                            DocColl = SplitPagesByType(attStream.ToArray, attExtension, DocSetRole)
                            ' Same break rules as the Exchange attachment path, minus the
                            ' diagnostics: blank pages by byte size, or pages with a barcode
                            ' reading "00F00".
                            Dim PgCnt2 As Integer = 1 'sort = 2
                            Dim PageColl2 As New DocumentCollection
                            For Each page2 As Document In DocColl
                                Dim IsBreakPage2 As Boolean = False
                                If (m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnBlankPage) And (page2.BinaryData.Length <= m_BreakThreshold) Then
                                    IsBreakPage2 = True
                                ElseIf (m_BreakType = FBEnumerations.BreakTypeEnum.BreakOnJalneVanBarcode) Then
                                    Dim barcodeList As List(Of BarcodeInfo) = page2.ReadBarcodes("{AE46C2BA-775E-4e64-BD81-6E07A853E776}")
                                    Dim HasF00Barcode As Boolean = False
                                    For Each BarInfo As BarcodeInfo In barcodeList
                                        If BarInfo.Text = "00F00" Then
                                            HasF00Barcode = True
                                            Exit For
                                        End If
                                    Next
                                    If HasF00Barcode = True Then
                                        IsBreakPage2 = True
                                    End If
                                End If
                                If IsBreakPage2 = True Then
                                    For Each savedPage As Document In PageColl2
                                        SavedDocs.Add(savedPage)
                                    Next
                                    ' The attachment's original bytes are passed along so that
                                    ' format 1 can rebuild a PDF from them.
                                    SaveCollectionToIndexingQueueOrProject(PageColl2, conversionFormat, attExtension, attStream.ToArray, ProjectFileNumber)
                                    PageColl2 = New DocumentCollection
                                    If m_DiscardBreakPage = False Then
                                        PageColl2.Add(page2)
                                    End If
                                Else
                                    PageColl2.Add(page2)
                                End If

                            Next
                            For Each savedPage As Document In PageColl2
                                SavedDocs.Add(savedPage)
                            Next
                            SaveCollectionToIndexingQueueOrProject(PageColl2, conversionFormat, attExtension, attStream.ToArray, ProjectFileNumber)
                            PageColl2 = New DocumentCollection
                        Else
                            newDoc.FileID = 0
                            ' Queue mode here sets the status through GetStatusToSaveWith, whereas
                            ' the Exchange path sets Unindexed directly.
                            If (m_ActionType = ActionTypeEnum.ImportToIndexingQueue) Then
                                newDoc.RelProjectID = m_RelatedProjectID
                                newDoc.Extension = attExtension
                                newDoc.Status = GetStatusToSaveWith(newDoc)
                                attStream.Seek(0, IO.SeekOrigin.Begin)
                                newDoc.BinaryData = attStream.ToArray

                                If (SelectedUserAssociation Is Nothing = False) Then
                                    If SelectedUserAssociation.UserID > 0 Then
                                        newDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                        newDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                        newDoc.UserCreated = SelectedUserAssociation.UserID
                                        newDoc.UserFiled = SelectedUserAssociation.UserID
                                        newDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                    End If
                                End If
                                Context.Business.SaveObjectItem(newDoc)
                                SavedDocs.Add(newDoc)
                            Else
                                Dim saveCollection As New DocumentCollection()
                                ' The collection is wired before documents are added to it, and
                                ' each document is wired again before its own Save.
                                Context.Business.WireCollection(saveCollection)
                                saveCollection.AddDocumentFromBytes(attStream.ToArray, attExtension)
                                For Each currentDoc As Document In saveCollection
                                    currentDoc.FileID = ProjectFileNumber
                                    If (SelectedUserAssociation Is Nothing = False) Then
                                        If SelectedUserAssociation.UserID > 0 Then
                                            currentDoc.UserNameCreated = SelectedUserAssociation.GetDisplayName()
                                            currentDoc.UserNameFiled = SelectedUserAssociation.GetDisplayName()
                                            currentDoc.UserCreated = SelectedUserAssociation.UserID
                                            currentDoc.UserFiled = SelectedUserAssociation.UserID
                                            currentDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.OverrideUser
                                        End If
                                    End If
                                    Context.Business.WireObject(currentDoc)
                                    currentDoc.Save()
                                    SavedDocs.Add(currentDoc)
                                Next
                            End If
                        End If

                        ' Every document recorded for this attachment gets the sender, recipient
                        ' and subject rows; a combined PDF from format 1 is not among them.
                        For Each savedDoc As Document In SavedDocs
                            Dim Eform1 As EformData = savedDoc.EformData.AddNew
                            Eform1.FieldName = "MAILBOX_IMPORT_FROM_ADDR"
                            Eform1.FieldValue = Email.From.ToString
                            Dim Eform2 As EformData = savedDoc.EformData.AddNew
                            Eform2.FieldName = "MAILBOX_IMPORT_TO_ADDR"
                            Eform2.FieldValue = Email.To.ToString
                            Dim Eform3 As EformData = savedDoc.EformData.AddNew
                            Eform3.FieldName = "MAILBOX_IMPORT_SUBJECT"
                            Eform3.FieldValue = Email.Subject.ToString
                            Context.Business.SyncCollection(savedDoc.EformData, savedDoc, FBEnumerations.SyncType.EFormData)
                        Next
                        attStream.Flush()
                        attStream = Nothing
                        ' Counts once per attachment, however many documents it produced.
                        ImportSuccessfulCount += 1
                    Next
                End If
            End If
            Return ImportSuccessfulCount

        End Function
        ''' <summary>
        ''' Logs the message through Log_EventCall with the value 5 and appends it to the
        ''' EMAIL_ERROR_MESSAGE context entry, separated by a line break, so one run collects every
        ''' failed subject in that entry.
        ''' </summary>
        Private Sub LogBadFile(ByVal emailSubject As String)
            Dim msg As String = String.Format("Unsupported Document Format: The email with the subject [{0}] Has been moved to the [{1}] folder", emailSubject, ERRORFOLDERNAME)
            Context.Business.Log_EventCall(msg, 5)
            If (Context.Dictionary.ContainsKey("EMAIL_ERROR_MESSAGE")) Then
                Context.Dictionary("EMAIL_ERROR_MESSAGE") = Context.Dictionary("EMAIL_ERROR_MESSAGE") & vbCrLf & msg
            Else
                Context.Dictionary.Add("EMAIL_ERROR_MESSAGE", msg)
            End If

        End Sub

    End Class

End Namespace

'http://www.webdeveloper.com/forum/showthread.php?165990-quot-File-Download-quot-contentType-values
'<MediaTypeNames.Application.Octet>     ;"application/octet-stream" "bin"
'HACK TO SOLVE THE ATTACHMENT EXTENTION PROBLEM
'We needed a way to make sure the viewer application sees each attachment to an email 
'in the IQ as an independent file of correct type, so that the default 
'viewer will be called to correctly display the given evidence.
'http://www.webdeveloper.com/forum/showthread.php?165990-quot-File-Download-quot-contentType-values

'Since the viewer application chooses the viewer based on reading original file contents 
'(binarydata) from the database, and the datbase holds the original Attachment 
'file contents, by setting the document extension correctly (same as the original
'Attachment datatype), we've bypassed the problem.

'In creating content type extentions, used the following references:
'Alphabetical List of ContentTypes
'http://www.w3schools.com/media/media_mimeref.asp
'http://msdn.microsoft.com/en-us/library/vstudio/system.net.media.mediatypenames.application(v=VS.100).aspx
