' Holds the saved import settings for a mailbox import control and switches its panels and folder
' pickers as the user chooses where mail is imported from and where it is moved to. The properties
' pass values straight to and from private fields with no checks. RestoreMoveToFolder is read when
' the Inbox option is chosen, to preselect a move-to folder. Each radio button handler acts only
' when its own button becomes checked, so the event raised by the button being unchecked changes
' nothing.
Imports Microsoft.Exchange.WebServices.Data

Partial Public Class ExchangeMailboxImportUC
    Inherits System.Windows.Forms.UserControl
    Implements JalneVan.IDataValidatingUserConrol

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to these controls' events.
    ''' </summary>
    Public WithEvents btnIMAPOTestCon As Button
    Public WithEvents txtIMAPOMailServer As TextBox
    Public WithEvents Label28 As Label
    Public WithEvents txtIMAPOPassword As TextBox
    Public WithEvents Label29 As Label
    Public WithEvents txtIMAPOUserName As TextBox
    Public WithEvents Label30 As Label
    Public WithEvents grpIMAPY2 As GroupBox
    Private WithEvents btnIMAPYRunTest As Button
    Public WithEvents rdIMAPYMoveToMailBoxFolder As RadioButton
    Public WithEvents rdIMAPYDeletePerm As RadioButton
    Public WithEvents cmbIMAPYMoveToMailBoxFolder As ComboBox
    Public WithEvents grpIMAPY1 As GroupBox
    Public WithEvents cmbIMAPYMailboxFolder As ComboBox
    Public WithEvents rdIMAPYImportMailboxFolder As RadioButton
    Public WithEvents rdIMAPYImportInbox As RadioButton
    Public WithEvents Label23 As Label
    Public WithEvents chkIMAPYSSL As CheckBox
    Public WithEvents btnIMAPYTestCon As Button
    Public WithEvents txtIMAPYMailServer As TextBox
    Public WithEvents Label24 As Label
    Public WithEvents txtIMAPYPassword As TextBox
    Public WithEvents Label25 As Label
    Public WithEvents txtIMAPYUserName As TextBox
    Public WithEvents Label26 As Label

    'Connection

    'Import Method

    Public Property ServerType As String
        Get
            Return m_ServerType
        End Get
        Set(value As String)
            m_ServerType = value
        End Set
    End Property

    ''' <summary>
    ''' Stores whatever value is assigned, without checking it against the chosen server type.
    ''' </summary>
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

    Public Property RestoreInboxSubFolder As String
        Get
            Return m_RestoreInboxSubFolder
        End Get
        Set(value As String)
            m_RestoreInboxSubFolder = value
        End Set
    End Property

    Public Property RestorePublicFolder As String
        Get
            Return m_RestorePublicFolder
        End Get
        Set(value As String)
            m_RestorePublicFolder = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the folder name that radImportInbox_CheckedChanged compares against the Inbox folder
    ''' names to choose the default move-to entry.
    ''' </summary>
    Public Property RestoreMoveToFolder As String
        Get
            Return m_RestoreMoveToFolder
        End Get
        Set(value As String)
            m_RestoreMoveToFolder = value
        End Set
    End Property

    Private Sub ExchangeMailboxImportUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Puts the project group at the same spot as the indexing queue group, so the two overlap
        ' and only the visible one is seen.
        grpProj.Location = grpIQ.Location
    End Sub

    ''' <summary>
    ''' Always reports success and leaves ErrorMessage unchanged, so no input on this control blocks
    ''' saving.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements JalneVan.IDataValidatingUserConrol.DataValidate
        Return True
    End Function

    Private Sub radSaveToIndexingQueue_CheckedChanged(sender As Object, e As EventArgs) Handles radImportToIndexingQueue.CheckedChanged
        If radImportToIndexingQueue.Checked Then
            pnlIndexingQueue.Visible = True
            ' Visibility decides which panel shows, and z-order keeps the shown panel on top where
            ' the two overlap.
            pnlIndexingQueue.BringToFront()
            pnlProject.Visible = False
            pnlProject.SendToBack()
        End If

    End Sub

    Private Sub radSaveToProject_CheckedChanged(sender As Object, e As EventArgs) Handles radImportToProject.CheckedChanged
        If radImportToProject.Checked Then
            ' The reverse of the indexing queue case: the project panel is shown and raised, and
            ' the queue panel is hidden and lowered.
            pnlIndexingQueue.Visible = False
            pnlIndexingQueue.SendToBack()
            pnlProject.Visible = True
            pnlProject.BringToFront()
        End If
    End Sub

    Private Sub radImportInbox_CheckedChanged(sender As Object, e As EventArgs) Handles radImportInbox.CheckedChanged
        If radImportInbox.Checked Then
            cboInboxSubfolder.Visible = False
            cboPublicFolder.Visible = False
            ' The list is cleared first so that switching back to Inbox does not add duplicate
            ' entries.
            cboMoveToFolder.Items.Clear()

            ' With no Inbox folders loaded, the move-to list stays empty.
            If InboxFolders IsNot Nothing Then
                Dim DefaultIndex As Integer = -1
                For i = 0 To InboxFolders.Count - 1
                    Dim f As Folder = InboxFolders(i)
                    cboMoveToFolder.Items.Add(f.DisplayName)
                    ' The match ignores case, and if several names match, the last one wins. For
                    ' example, with folders "Archive" and "Done" and a saved value of "done",
                    ' DefaultIndex ends as 1.
                    If f.DisplayName.ToUpper = m_RestoreMoveToFolder.ToUpper Then DefaultIndex = i
                Next
                ' A value of -1 means no name matched, which leaves the list with nothing
                ' selected.
                cboMoveToFolder.SelectedIndex = DefaultIndex
            End If
        End If
    End Sub

    Private Sub radImportInboxSubfolder_CheckedChanged(sender As Object, e As EventArgs) Handles radImportInboxSubfolder.CheckedChanged
        If radImportInboxSubfolder.Checked Then
            cboInboxSubfolder.Visible = True
            cboPublicFolder.Visible = False
            ' The move-to list is emptied and not refilled here, so no move-to folder can be
            ' picked for the subfolder option.
            cboMoveToFolder.Items.Clear()
        End If
    End Sub

    Private Sub radImportPublicFolder_CheckedChanged(sender As Object, e As EventArgs) Handles radImportPublicFolder.CheckedChanged
        If radImportPublicFolder.Checked Then
            cboInboxSubfolder.Visible = False
            cboPublicFolder.Visible = True
            ' As with the subfolder option, the move-to list is left empty when importing from a
            ' public folder.
            cboMoveToFolder.Items.Clear()
        End If
    End Sub
End Class
