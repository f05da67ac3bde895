' Fills four field pickers from the chosen project and checks the user's choices before they are
' accepted. When a project is picked, its record is loaded through the shared Context, its fields
' are copied after a blank first row, and each of the three other-field lists and the input-field
' list is bound to its own copy of that data. DataValidate then requires a project, a non-blank
' input field, and at least one complete cbmpField and cbotherField pair, with no pair half
' filled. Context must be set before a project is selected, because the load goes through its
' Business object.
Imports JalneVan.FBEnumerations

Public Class ProjectLookupTermUC
    Implements IDataValidatingUserConrol
    ''' <summary>
    ''' Backing store for Context; its Business object is what loads the selected project.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Private Sub cbSelectProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectProject.SelectedIndexChanged
        Dim dsOtherField1, dsOtherField2, dsOtherField3 As DataSet
        Dim dsVarInput As DataSet
        ' An index of -1 means no project is selected.
        If Me.cbSelectProject.SelectedIndex <> -1 Then
            Dim project = New JalneVan.Project()
            Try
                project = Context.Business.GetObjectItem(ObjectType.Project, Me.cbSelectProject.SelectedValue)

            Catch exc As Exception
                Throw exc
            End Try
            dsOtherField1 = New DataSet()
            dsOtherField2 = New DataSet()
            dsOtherField3 = New DataSet()
            dsVarInput = New DataSet()

            ' When the lookup returns Nothing, the field lists are left as they were.
            If Not project Is Nothing Then
                project.Fields.Fill()
                Dim fields As New FieldCollection()
                ' Row 0 is a blank entry with Number 0; picking it gives SelectedIndex 0, which
                ' DataValidate counts as a choice in every list but the input field's.
                Dim Nonefield As New Field
                Nonefield.Name = ""
                Nonefield.Number = 0
                fields.Add(Nonefield)
                For Each field As Field In project.Fields
                    Dim newfield As Field = field.Clone
                    fields.Add(newfield)
                Next
                'Other Field1
                dsOtherField1 = fields.Dataset.Copy()
                cbotherField1.ValueMember = "Number"
                cbotherField1.DisplayMember = "Name"
                cbotherField1.DataSource = dsOtherField1.Tables(0)
                ' Starting at -1 leaves nothing picked, which DataValidate reads as unset.
                cbotherField1.SelectedIndex = -1

                'Other Field2
                dsOtherField2 = fields.Dataset.Copy()
                cbotherField2.ValueMember = "Number"
                cbotherField2.DisplayMember = "Name"
                cbotherField2.DataSource = dsOtherField2.Tables(0)
                cbotherField2.SelectedIndex = -1

                'Other Field3
                dsOtherField3 = fields.Dataset.Copy()
                cbotherField3.ValueMember = "Number"
                cbotherField3.DisplayMember = "Name"
                cbotherField3.DataSource = dsOtherField3.Tables(0)
                cbotherField3.SelectedIndex = -1

                dsVarInput = fields.Dataset.Copy()
                cbVarInput.ValueMember = "Number"
                cbVarInput.DisplayMember = "Name"
                cbVarInput.DataSource = dsVarInput.Tables(0)
                cbVarInput.SelectedIndex = -1


            End If


        Else
            ' With no project, the input-field list is unbound.
            cbVarInput.DataSource = Nothing

        End If


    End Sub
    'value getting focus from Text search control to cbSelectProject from Project usercontrol
    Private Sub ProjectLookupUC_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        cbSelectProject.Focus()
    End Sub
    ''' <summary>
    ''' The checks run in order, and the first one that fails sets ErrorMessage and returns False.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cbSelectProject.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String62
            Return False

        ElseIf cbVarInput.SelectedIndex <= 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String63
            Return False

        ElseIf cbmpField1.SelectedIndex = -1 And cbotherField1.SelectedIndex = -1 _
        And cbmpField2.SelectedIndex = -1 And cbotherField2.SelectedIndex = -1 And cbmpField3.SelectedIndex = -1 And cbotherField3.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String64
            Return False

        ElseIf (cbmpField1.SelectedIndex <> -1 And cbotherField1.SelectedIndex = -1) Or (cbotherField1.SelectedIndex <> -1 And cbmpField1.SelectedIndex = -1) _
            Or (cbmpField2.SelectedIndex <> -1 And cbotherField2.SelectedIndex = -1) Or (cbotherField2.SelectedIndex <> -1 And cbmpField2.SelectedIndex = -1) _
            Or (cbmpField3.SelectedIndex <> -1 And cbotherField3.SelectedIndex = -1) Or (cbotherField3.SelectedIndex <> -1 And cbmpField3.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String65
            Return False
        End If
        Return True
    End Function

End Class
