' A user control that edits a parallel routing stencil. The role chosen in the combo box sets the
' description text and whether the multi-stream checkbox is usable. That checkbox in turn enables
' the user-list term picker. The host calls DataValidate through the interface before accepting
' the settings, and Context only stores the routing rule context.
Namespace Actions
Public Class SplitActionUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' Description texts shown in the description box, one per role, chosen in the role combo box
    ''' handler.
    ''' </summary>
    Dim splitDescription As String = "The stencil will split the workflow route and send the document down each new path that is connected to the Split stencil. The document will proceed independently within each path and must come back together at a Parallel stencil configured as a ""Join""."
    Dim joinDescription As String = "The stencil will join all paths that were split. The document will not move past this stencil until all paths are completed."
    Dim cancelDescription As String = "This stencil will allow a user to cancel the procesing of a document. When cancelled, the document will be removed from all paths in the parallel process."
    Dim codeNote As String = "Enter a code that will be used to match Split, Join, and Cancel type Parallel stencils. The system uses this code to know the pairing of Split/Join/Cancel stencil groups."

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Private Sub SplitActionUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            ' If SelectedValue cannot be converted, the Catch clears the description and skips the
            ' checkbox update below.
            Select Case CType(cmbType.SelectedValue, FBEnumerations.SplitStencilRole)
                Case FBEnumerations.SplitStencilRole.Split
                    grpTypeDescription.Text = "Split:"
                    txtTypeDescription.Text = splitDescription
                Case FBEnumerations.SplitStencilRole.Join
                    grpTypeDescription.Text = "Join:"
                    txtTypeDescription.Text = joinDescription
                Case FBEnumerations.SplitStencilRole.Cancel
                    grpTypeDescription.Text = "Cancel:"
                    txtTypeDescription.Text = cancelDescription
                Case Else
                    grpTypeDescription.Text = "Type"
                    txtTypeDescription.Text = ""
            End Select

            ' Multi-stream is offered only when the role's numeric value is 0. Disabling the
            ' checkbox raises EnabledChanged, which also disables the term picker.
            chkBoxMulti.Enabled = (CInt(cmbType.SelectedValue) = 0)
        Catch
            txtTypeDescription.Text = ""
        End Try
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' Only an empty code is rejected here; a code of spaces passes.
        If String.IsNullOrEmpty(txtCode.Text) Then
            ErrorMessage = "You must enter a code for this control."
            Return False
        End If

        If CInt(cmbType.SelectedValue) = 0 AndAlso chkBoxMulti.Checked AndAlso termUCUserList.Term Is Nothing Then
            ErrorMessage = "Term must be set if using Multi-Stream."
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Toggling is only possible while the checkbox is enabled, so Checked alone decides here.
    ''' </summary>
    Private Sub chkBoxMulti_CheckedChanged(sender As Object, e As EventArgs) Handles chkBoxMulti.CheckedChanged
        lblUserList.Enabled = chkBoxMulti.Checked
        termUCUserList.Enabled = chkBoxMulti.Checked
    End Sub

    Private Sub chkBoxMulti_EnabledChanged(sender As Object, e As EventArgs) Handles chkBoxMulti.EnabledChanged
        ' Both flags are needed: if the checkbox is checked and the role then changes away from 0,
        ' the picker turns off but keeps its checked state for a later return to 0.
        lblUserList.Enabled = chkBoxMulti.Enabled AndAlso chkBoxMulti.Checked
        termUCUserList.Enabled = chkBoxMulti.Enabled AndAlso chkBoxMulti.Checked
    End Sub
End Class
End Namespace
