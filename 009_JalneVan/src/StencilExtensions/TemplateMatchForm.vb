' Holds the options of a template-match dialog: whether to send error notifications and to what
' email address, whether to apply document-type indexing, and whether to send to quality control.
' The caller sets the properties before showing the form. The Load handler copies them into the
' controls, and the OK handler copies the controls back. A notification only counts as on when the
' flag is set and the stored address passes IsValidEmail.
Imports JalneVan.Extensions

Namespace StencilExtensions
Public Class TemplateMatchForm
#Region "Variables"
    Private m_ToEmail As String
    Private m_SendErrorNotification As Boolean
    Private m_ApplyDocTypeIndexing As Boolean
    Private m_SendToQualityControl As Boolean
#End Region
#Region "Properties"
    Public ReadOnly Property EmailActive() As Boolean
        Get
            ' Both conditions must hold. A stored SendErrorNotification of True with an address
            ' that fails IsValidEmail still yields False.
            Return IIf(m_ToEmail.IsValidEmail AndAlso m_SendErrorNotification, True, False)
        End Get
    End Property
    Public Property SendErrorNotification() As Boolean
        Get
            Return m_SendErrorNotification
        End Get
        Set(ByVal value As Boolean)
            m_SendErrorNotification = value
        End Set
    End Property
    Public Property ToEmail() As String
        Get
            Return m_ToEmail
        End Get
        Set(ByVal value As String)
            m_ToEmail = value
        End Set
    End Property
    Public Property ApplyDocumentTypeIndexing() As Boolean
        Get
            Return m_ApplyDocTypeIndexing
        End Get
        Set(ByVal value As Boolean)
            m_ApplyDocTypeIndexing = value
        End Set
    End Property
    Public Property SendToQualityControl() As Boolean
        Get
            Return m_SendToQualityControl
        End Get
        Set(ByVal value As Boolean)
            m_SendToQualityControl = value
        End Set
    End Property
#End Region
#Region "Control Events"
    Private Sub TemplateMatchForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses EmailActive rather than the raw flag. A saved notification with an unusable address
        ' therefore opens unchecked, with the email box disabled.
        ckbSendErrorNotification.Checked = EmailActive
        tbEmail.Text = m_ToEmail
        tbEmail.Enabled = EmailActive
        ckbApplyDocTypIndexing.Checked = ApplyDocumentTypeIndexing
        ckbSendToQualityControl.Checked = SendToQualityControl
    End Sub
    Private Sub ckbSendErrorNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbSendErrorNotification.CheckedChanged
        ' Keeps the email box editable only while notifications are requested.
        tbEmail.Enabled = ckbSendErrorNotification.Checked
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The flag is saved before validation. After a rejected address, SendErrorNotification is
        ' True while ToEmail still holds the previous value.
        SendErrorNotification = ckbSendErrorNotification.Checked
        If ckbSendErrorNotification.Checked Then
            If tbEmail.Text.IsValidEmail Then
                ToEmail = tbEmail.Text
            Else
                MessageBox.Show("Please provide a valid email address.", "Invalid Email Address", MessageBoxButtons.OK)
                tbEmail.Focus()
                ' Resetting DialogResult to None keeps a modal dialog open when the button would
                ' otherwise close it, so the user can correct the address.
                DialogResult = DialogResult.None
            End If
        End If
        ' These two options are saved whether or not the email check passed.
        ApplyDocumentTypeIndexing = ckbApplyDocTypIndexing.Checked
        SendToQualityControl = ckbSendToQualityControl.Checked
    End Sub
#End Region
End Class
End Namespace
