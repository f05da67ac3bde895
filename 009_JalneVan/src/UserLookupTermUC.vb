''' <summary>
''' Carries a routing rule context and validates combo box selections through the
''' IDataValidatingUserConrol contract. DataValidate applies three rules in order and stops at the
''' first one that fails, returning False with that rule's resource message in ErrorMessage.
''' </summary>
Public Class UserLookupTermUC
    Implements IDataValidatingUserConrol
#Region " Declarations "
    ''' <summary>
    ''' Backing store for Context, which only stores and returns it.
    ''' </summary>
    Private m_Context As RoutingRuleContext

#End Region

#Region " Properties "
    Public Property Context() As RoutingRuleContext
        Get
            Return Me.m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            Me.m_Context = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' validate selected controls
    ''' </summary>
    ''' <param name="ErrorMessage">string</param>
    ''' <returns>Boolean</returns>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        ' Index 0 counts as no choice, like -1, so only indexes above 0 count as real selections.
        If Me.cbVarInput.SelectedIndex <= 0 Then
            ErrorMessage = My.Resources.UserLookup_DataValidate_1
            Return False
        ElseIf Me.cbmpField1.SelectedIndex <= 0 And Me.cbotherField1.SelectedIndex <= 0 And Me.cbmpField2.SelectedIndex <= 0 And Me.cbotherField2.SelectedIndex <= 0 And Me.cbmpField3.SelectedIndex <= 0 And Me.cbotherField3.SelectedIndex <= 0 Then
            ' Reached when none of the six field combos has a real selection.
            ErrorMessage = My.Resources.UserLookup_DataValidate_2
            Return False
        ElseIf Me.cbmpField1.SelectedIndex > 0 And Me.cbotherField1.SelectedIndex <= 0 Or Me.cbotherField1.SelectedIndex > 0 And Me.cbmpField1.SelectedIndex <= 0 Or Me.cbmpField2.SelectedIndex > 0 And Me.cbotherField2.SelectedIndex <= 0 Or Me.cbotherField2.SelectedIndex > 0 And Me.cbmpField2.SelectedIndex <= 0 Or Me.cbmpField3.SelectedIndex > 0 And Me.cbotherField3.SelectedIndex <= 0 Or Me.cbotherField3.SelectedIndex > 0 And Me.cbmpField3.SelectedIndex <= 0 Then
            ' And binds tighter than Or, so each pair is checked alone: cbmpField2 at 3 with
            ' cbotherField2 at 0 fails.
            ErrorMessage = My.Resources.UserLookup_DataValidate_3
            Return False
        End If

        ' ErrorMessage is left untouched on success.
        Return True
    End Function
#End Region
End Class
