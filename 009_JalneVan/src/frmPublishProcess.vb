' Dialog for publishing that collects a new display name and a hide-previous flag. The caller sets
' NewDisplayName before showing it, and the Load handler copies that value into the text box.
' Publish writes the edited text and the checkbox state back to the properties and closes with OK;
' Cancel closes without touching them.
Imports System.Windows.Forms
Public Partial Class frmPublishProcess
    Private m_NewDisplayName As String
    Private m_HidePublished As Boolean
    Private isLoaded As Boolean = False
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Property NewDisplayName As String
        Get
            Return m_NewDisplayName
        End Get

        Set(value As String)
            m_NewDisplayName = value
        End Set
    End Property


    Public Property HidePublished As Boolean
        Get
            Return m_HidePublished
        End Get
        Set(value As Boolean)
            m_HidePublished = value
        End Set
    End Property

    ''' <summary>
    ''' Only this handler updates the properties, so after Cancel they still hold whatever the
    ''' caller set.
    ''' </summary>
    Private Sub btnPublish_Click(sender As Object, e As EventArgs) Handles btnPublish.Click
        Me.NewDisplayName = Me.txtNewName.Text
        Me.HidePublished = Me.chkHidePrevious.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmPublishProcess_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.lblInfo.Text = My.Resources.Admin_Viewer_String221

        Me.txtNewName.Text = m_NewDisplayName

        Me.isLoaded = True
    End Sub
End Class
