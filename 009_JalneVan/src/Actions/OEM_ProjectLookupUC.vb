' A routing-rule action control that lets the user pick a project and then map its fields, for a
' variable, to other fields. Choosing a project looks it up through UCContext's Business object
' and binds the project's field list into the three "other field" combos and the variable-input
' combo. DataValidate checks the whole form before the rule is accepted. UCContext must be
' assigned before a project can be chosen, because the selection handler reads from it.
Namespace Actions
Public Class OEM_ProjectLookupUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Backing field for UCContext, read by the project-selection handler.
    ''' </summary>
    Private m_UCContext As RoutingRuleContext  '' 5440
    Public Property UCContext As RoutingRuleContext    'Context Declaration.
        Get
            Return m_UCContext
        End Get
        Set(value As RoutingRuleContext)
            m_UCContext = value
        End Set
    End Property

    Private Sub cbSelectProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectProject.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is chosen or the list is reset, so no lookup or
        ' rebinding happens then.
        If cbSelectProject.SelectedIndex <> -1 Then


            Dim prj As Project = New Project
            Try
                ' The project is fetched by the combo's SelectedValue, and any lookup failure is
                ' rethrown out of the event handler.
                prj = m_UCContext.Business.GetObjectItem(FBEnumerations.ObjectType.Project, cbSelectProject.SelectedValue)
            Catch ex As Exception
                Throw ex
            End Try

            Dim cbSource1 As New DataSet
            Dim cbSource3 As New DataSet
            Dim cbSource5 As New DataSet
            Dim cbSource6 As New DataSet

            ' If the lookup returns Nothing, the field combos keep their previous data sources.
            If Not prj Is Nothing Then

                prj.Fields.Fill()

                'Field Mapping first Other field
                cbSource1 = prj.Fields.Dataset.Copy
                ' Each combo binds to its own copy of the field dataset. Combos bound to one
                ' shared table would share a single current position, so choosing in one would
                ' change the others.
                cbotherField1.ValueMember = "Number"
                cbotherField1.DisplayMember = "Name"
                cbotherField1.DataSource = cbSource1.Tables(0)
                ' Resetting to -1 clears the row that binding selects automatically, so
                ' DataValidate sees the field as unchosen until the user picks one.
                cbotherField1.SelectedIndex = -1

                'Field Mapping second Other field
                cbSource3 = prj.Fields.Dataset.Copy
                cbotherField2.ValueMember = "Number"
                cbotherField2.DisplayMember = "Name"
                cbotherField2.DataSource = cbSource3.Tables(0)
                cbotherField2.SelectedIndex = -1

                'Field Mapping third Other field
                cbSource5 = prj.Fields.Dataset.Copy
                cbotherField3.ValueMember = "Number"
                cbotherField3.DisplayMember = "Name"
                cbotherField3.DataSource = cbSource5.Tables(0)
                cbotherField3.SelectedIndex = -1

                'Variable Input
                cbSource6 = prj.Fields.Dataset.Copy
                cbVarInput.ValueMember = "Number"
                cbVarInput.DisplayMember = "Name"
                cbVarInput.DataSource = cbSource6.Tables(0)
                cbVarInput.SelectedIndex = -1

            End If

        End If


    End Sub

    ''' <summary>
    ''' Focus given to the control is passed on to the project combo.
    ''' </summary>
    Private Sub ProjectLookupUC_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        '5599

        cbSelectProject.Focus()
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        '5834
        If cbSelectProject.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String62
            Return False
        End If
        If String.IsNullOrWhiteSpace(tb_Variable.Text) Then
            ErrorMessage = My.Resources.Routing_Rules_String55
            Return False
        End If

        '5090
        If cbVarInput.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String63
            Return False
        End If


        'must select at least one field.
        If cbmpField1.SelectedIndex = -1 And cbotherField1.SelectedIndex = -1 And cbmpField2.SelectedIndex = -1 And cbotherField2.SelectedIndex = -1 And cbmpField3.SelectedIndex = -1 And cbotherField3.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String64
            Return False
        End If
        ' Each mapping pair must be either complete or empty. For example, cbmpField2 chosen with
        ' cbotherField2 at -1 fails with String65, while a pair with both at -1 passes.
        If (cbmpField1.SelectedIndex <> -1 And cbotherField1.SelectedIndex = -1) Or (cbotherField1.SelectedIndex <> -1 And cbmpField1.SelectedIndex = -1) Or (cbmpField2.SelectedIndex <> -1 And cbotherField2.SelectedIndex = -1) Or (cbotherField2.SelectedIndex <> -1 And cbmpField2.SelectedIndex = -1) Or (cbmpField3.SelectedIndex <> -1 And cbotherField3.SelectedIndex = -1) Or (cbotherField3.SelectedIndex <> -1 And cbmpField3.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String65
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' One handler serves both radio buttons, and the "contains" label and combo show only while
    ''' rbUser is checked.
    ''' </summary>
    Private Sub RBsCheckedChanged(sender As Object, e As EventArgs) Handles rbUser.CheckedChanged, rbValue.CheckedChanged
        If rbUser.Checked Then

            lbContains.Visible = True
            cbUsrContain.Visible = True
        Else

            lbContains.Visible = False
            cbUsrContain.Visible = False

        End If
    End Sub


End Class
End Namespace
