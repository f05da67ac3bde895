' Edits a revision's display name and hidden flag in a modal dialog. Before showing it, the caller
' sets NewDisplayName, HidePublished and the two name lists. Load copies the values into the
' controls, and publishing copies the edited values back. Every change to the name or the checkbox
' runs the name check, which enables Publish only for a name that isn't blank and passes the list
' rules.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

Public Class frmEditRevision

    ''' <summary>
    ''' Holds the starting name on load and the edited text after Publish.
    ''' </summary>
    Public Property NewDisplayName As String
        Get
            Return m_NewDisplayName
        End Get
        Set(value As String)
            m_NewDisplayName = value
        End Set
    End Property
    Private m_NewDisplayName As String

    Public Property HidePublished As Boolean
        Get
            Return m_HidePublished
        End Get
        Set(value As Boolean)
            m_HidePublished = value
        End Set
    End Property
    Private m_HidePublished As Boolean

    ''' <summary>
    ''' Names already in use. If this list is Nothing, any non-blank name is accepted.
    ''' </summary>
    Public Property ProcessNameList As List(Of String)
        Get
            Return m_ProcessNameList
        End Get
        Set(value As List(Of String))
            m_ProcessNameList = value
        End Set
    End Property
    Private m_ProcessNameList As List(Of String)

    Public Property RevisionNamesList As List(Of String)
        Get
            Return m_RevisionNamesList
        End Get
        Set(value As List(Of String))
            m_RevisionNamesList = value
        End Set
    End Property
    Private m_RevisionNamesList As List(Of String)

    Private Sub btnPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPublish.Click
        ' These values are written back only on Publish, so after Cancel the caller still sees the
        ' values it supplied.
        Me.NewDisplayName = txtDisplayName.Text
        Me.HidePublished = chkHidden.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub txtNewName_TextChanged(sender As Object, e As EventArgs) Handles txtDisplayName.TextChanged
        CheckValidName()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub frmPublishProcess_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'ICON
        Me.Icon = My.Resources.Resources.JalneVan_16
        lblInfo.Text = My.Resources.Resources.Admin_Viewer_String221
        ' Setting the text fires TextChanged, which validates before the checkbox is restored, so
        ' the check is run again below.
        txtDisplayName.Text = Me.m_NewDisplayName  'Get/Set value for Display Name
        chkHidden.Checked = m_HidePublished
        CheckValidName() 'checks valid name before form is visible

        ' Setting the checkbox above raised its CheckedChanged handler while this flag was still
        ' False, so that early check was skipped.
        isLoaded = True
    End Sub

    Private Sub CheckValidName()
        If Not String.IsNullOrWhiteSpace(txtDisplayName.Text) And IsValidName() Then
            btnPublish.Enabled = True
        Else
            btnPublish.Enabled = False
        End If
    End Sub
    Private Function IsValidName() As Boolean
        Dim flag As Boolean = False


        'If there is no Revision Set, then return true.
        'Revision Set button should be disabled.  
        If Me.ProcessNameList Is Nothing Then
            Return True
        End If
        'if the revision set is being discarded (hidePreviousVersion is checked) and that the revision is the same as an existing published 
        Dim _name As String
        ' A name already in use is allowed only when hiding is checked and the name is also in
        ' RevisionNamesList. Example: with {"A","B"} in use and {"A"} as revisions, "A" passes
        ' only when hidden is checked. RevisionNamesList must not be Nothing in this case.
        If chkHidden.Checked = True Then
            For Each _name In Me.ProcessNameList
                If _name = txtDisplayName.Text Then
                    If _name = txtDisplayName.Text And Me.RevisionNamesList.Contains(txtDisplayName.Text) Then  'checks if any deleted revisions can replace any archived processes
                        Return True
                    End If
                End If
            Next
        End If

        ' Contains on a List(Of String) compares by ordinal, case-sensitive equality, so "a" is
        ' not taken as a match for "A".
        Return Not Me.ProcessNameList.Contains(txtDisplayName.Text)
    End Function

    Private Sub chkHidePrevious_CheckedChanged(sender As Object, e As EventArgs) Handles chkHidden.CheckedChanged
        If isLoaded = True Then

            CheckValidName()
        End If
    End Sub

    ''' <summary>
    ''' Stays False until Load has filled the controls.
    ''' </summary>
    Private isLoaded As Boolean = False
End Class
