' A dialog that collects an e-mail destination for either an auto-report route or a summary send,
' depending on RouteType. The caller sets RouteType, ToEmail and SendEmail before showing it. Load
' picks the visible group box, caption and size from RouteType and fills the matching text box
' from ToEmail. OK validates the address with IsValidEmail and writes ToEmail back, and SendEmail
' too on the summary path. The checkbox handler keeps SendEmail and the summary text box's enabled
' state in step.
Imports JalneVan.Extensions

Public Class SendSummaryForm
    Private m_ToEmail As String
    Private m_SendEmail As Boolean
    Private m_RouteType As FBEnumerations.RouteType

    Public Property RouteType() As FBEnumerations.RouteType
        Get
            Return m_RouteType
        End Get
        Set(ByVal Value As FBEnumerations.RouteType)
            m_RouteType = Value
        End Set
    End Property

    Public Property ToEmail() As String
        Get
            Return m_ToEmail
        End Get
        Set(ByVal Value As String)
            m_ToEmail = Value
        End Set
    End Property

    Public Property SendEmail() As Boolean
        Get
            Return m_SendEmail
        End Get
        Set(ByVal Value As Boolean)
            m_SendEmail = Value
        End Set
    End Property

    Private Sub chkSendNotification_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendNotification.CheckedChanged
        If chkSendNotification.Checked Then
            tbEmail.Enabled = True
            SendEmail = True
        Else
            tbEmail.Enabled = False
            SendEmail = False
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The auto-report path always requires a valid address. The summary path validates only
        ' when notification is checked.
        If m_RouteType = FBEnumerations.RouteType.AutoReport Then
            If txtEmailAddress.Text.IsValidEmail() Then
                ToEmail = txtEmailAddress.Text
            Else
                MessageBox.Show("Please provide a valid E-mail address.", "Invalid E-mail Address", MessageBoxButtons.OK)
                txtEmailAddress.Focus()
                ' Resetting DialogResult to None keeps the dialog open so the user can correct the
                ' address.
                Me.DialogResult = DialogResult.None
            End If
        Else
            ' When unchecked, nothing is validated and ToEmail keeps its incoming value, while
            ' SendEmail was already cleared by the checkbox handler.
            If chkSendNotification.Checked Then
                If tbEmail.Text.IsValidEmail() Then
                    SendEmail = chkSendNotification.Checked
                    ToEmail = tbEmail.Text
                Else
                    MessageBox.Show("Please provide a valid E-mail address.", "Invalid E-mail Address", MessageBoxButtons.OK)
                    tbEmail.Focus()
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub SendSummaryForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If m_RouteType = FBEnumerations.RouteType.AutoReport Then
            gbEmailReportSettings.BringToFront()
            GroupBox1.Visible = False
            Me.Text = "E-mail Report"
            Me.Size = New System.Drawing.Size(310, 250)
            txtEmailAddress.Text = m_ToEmail
        Else
            GroupBox1.BringToFront()
            gbEmailReportSettings.Visible = False
            Me.Text = "Send Summary"
            Me.Size = New System.Drawing.Size(296, 195)
            ' And does not short-circuit, so ToEmail.Length is evaluated even when SendEmail is
            ' False, and ToEmail must not be Nothing here.
            If SendEmail And ToEmail.Length > 0 Then
                chkSendNotification.Checked = True
                tbEmail.Text = m_ToEmail
            Else
                chkSendNotification.Checked = False
                tbEmail.Text = m_ToEmail
                ' Setting Checked to False raises no CheckedChanged if it was already False, so
                ' the box is disabled explicitly.
                tbEmail.Enabled = False
            End If
        End If

    End Sub
End Class
