' Validates the inputs of a form that defines a term condition and reports the first problem it
' finds. DataValidate checks the name, one of three radio choices, a comparison operator and a
' non-negative page count. Then, depending on the radio choice, it requires either a list
' selection or a document name. The two radio handlers keep the list's caption in step with the
' chosen kind. Context only stores a routing rule context for callers.
Namespace Conditions
Public Class TermValidationUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so ErrorMessage carries a single
    ''' resource message. On success ErrorMessage is left untouched and the function returns True.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrEmpty(Me.txtBoxName.Text) Then
            ErrorMessage = My.Resources.TermValidationUC_NameValidation
            Return False
        End If
        If Not (Me.rbDividerPages.Checked) AndAlso Not (Me.rbSeparatorPages.Checked) AndAlso Not (Me.rbDocumentName.Checked) Then
            ErrorMessage = My.Resources.TermValidationUC_ValidationTypeSelection
            Return False
        End If

        If String.IsNullOrEmpty(Me.cmbComparison.Text) Then
            ErrorMessage = My.Resources.TermValidationUC_CheckOperatorComparison
            Return False
        End If

        ' An empty page count is rejected outright. Text such as "abc", or a number outside the
        ' Int32 range, throws inside Convert.ToInt32 and lands in the catch. "-1" fails the range
        ' check, while "0" passes.
        If Not String.IsNullOrEmpty(Me.txtBoxNumberofPages.Text) Then
            Try
                If Convert.ToInt32(Me.txtBoxNumberofPages.Text) < 0 Then
                    ErrorMessage = My.Resources.TermValidationUC_CheckNumberOfPages
                    Return False
                End If
            Catch ex As Exception
                ErrorMessage = My.Resources.TermValidationUC_CheckNumberOfPagesException
                Return False
            End Try
        Else
            ErrorMessage = My.Resources.TermValidationUC_CheckNumberOfPagesEmpty
            Return False
        End If

        If Me.rbSeparatorPages.Checked Or Me.rbDividerPages.Checked Then
            If Me.listBoxDivsSeps.SelectedItems.Count < 1 Then
                ' The same divider or separator label text shown in the caption is placed into the
                ' formatted message, so the message names the kind the user picked.
                Dim SeparatorDividerType As String = CStr(IIf(Me.rbDividerPages.Checked, My.Resources.TermValidationUC_DefaultDividerLabel, My.Resources.TermValidationUC_DefaultSeparatorLabel))
                ErrorMessage = String.Format(My.Resources.TermValidationUC_CheckDividerSeparatorSelection, SeparatorDividerType)
                Return False
            End If
        ElseIf Me.rbDocumentName.Checked Then
            If String.IsNullOrEmpty(Me.txtDocumentName.Text) Then
                ErrorMessage = My.Resources.TermValidationUC_CheckDocumentNameSelection
                Return False
            End If

        End If
        DataValidate = True
    End Function

    ''' <summary>
    ''' Only the button that becomes checked rewrites the caption, so the event raised by the other
    ''' button unchecking leaves the label alone.
    ''' </summary>
    Private Sub rbDividerPages_CheckedChanged(sender As Object, e As EventArgs) Handles rbDividerPages.CheckedChanged
        If Me.rbDividerPages.Checked Then
            lblDivSep.Text = My.Resources.TermValidationUC_DefaultDividerLabel & ":"
        End If
    End Sub

    Private Sub rbSeparatorPages_CheckedChanged(sender As Object, e As EventArgs) Handles rbSeparatorPages.CheckedChanged
        If Me.rbSeparatorPages.Checked Then
            lblDivSep.Text = My.Resources.TermValidationUC_DefaultSeparatorLabel & ":"
        End If
    End Sub

End Class
End Namespace
