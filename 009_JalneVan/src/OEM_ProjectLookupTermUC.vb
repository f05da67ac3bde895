''' <summary>
''' Loads a selected project's fields into four combo boxes and checks the user's choices before the
''' term is accepted. Selecting a project fetches it through the Context's Business object and binds
''' a separate copy of its field list to the three other-field boxes and the input box. DataValidate
''' checks the project, then the input field, then that at least one of the three field pairs is
''' chosen, and finally that each pair is either fully chosen or left empty. Context must be set
''' before a project is picked.
''' </summary>
Public Class OEM_ProjectLookupTermUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Private Sub cbSelectProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectProject.SelectedIndexChanged
        If cbSelectProject.SelectedIndex <> -1 Then
            Dim proj As New Project

            Try
                ' The selected value is read as the project's Long number. m_Context is
                ' dereferenced here, so Context must already be set.
                proj = CType(m_Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, CLng(Me.cbSelectProject.SelectedValue)), Project)
            Catch ex As Exception
                Throw ex
            End Try

            Dim field_self As New DataSet

            Dim field_mpField2 As New DataSet
            Dim field_mpField3 As New DataSet

            Dim field_globalVar As New DataSet

            If proj IsNot Nothing Then
                proj.Fields.Fill()

                Dim fc As New FieldCollection

                ' A field with an empty name and Number 0 heads each list. Picking it gives index
                ' 0, which DataValidate counts as a choice in every list but the input field's.
                Dim f As New Field
                f.Name = ""
                f.Number = 0
                fc.Add(f)
                For Each field As Field In proj.Fields
                    ' The fields are cloned, so the combo lists are built from copies and not from
                    ' the project's own Field objects.
                    Dim fd As Field = CType(field.Clone(), Field)
                    fc.Add(fd)
                Next

                ' Each combo box gets its own DataSet copy. Combos bound to the same DataTable
                ' share one currency position, so a choice in one list would move the others.
                field_self = fc.Dataset.Copy

                Me.cbotherField1.ValueMember = "Number"
                Me.cbotherField1.DisplayMember = "Name"
                Me.cbotherField1.DataSource = field_self.Tables(0)
                ' No entry is preselected, so DataValidate sees -1 until the user picks an entry.
                Me.cbotherField1.SelectedIndex = -1

                field_mpField2 = fc.Dataset.Copy

                Me.cbotherField2.ValueMember = "Number"
                Me.cbotherField2.DisplayMember = "Name"
                Me.cbotherField2.DataSource = field_mpField2.Tables(0)
                Me.cbotherField2.SelectedIndex = -1

                field_mpField3 = fc.Dataset.Copy

                Me.cbotherField3.ValueMember = "Number"
                Me.cbotherField3.DisplayMember = "Name"
                Me.cbotherField3.DataSource = field_mpField3.Tables(0)
                Me.cbotherField3.SelectedIndex = -1

                field_globalVar = fc.Dataset.Copy

                Me.cbVarInput.ValueMember = "Number"
                Me.cbVarInput.DisplayMember = "Name"
                Me.cbVarInput.DataSource = field_globalVar.Tables(0)
                Me.cbVarInput.SelectedIndex = -1
            End If
        Else
            ' Clearing the project unbinds only the input list. The three other-field lists keep
            ' the previous project's entries.
            Me.cbVarInput.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Focus given to the control itself is passed on to the project list.
    ''' </summary>
    Private Sub ProjectLookupUC_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.cbSelectProject.Focus()
    End Sub

    Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If Me.cbSelectProject.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String62
            Return False
        End If

        ' Using <= 0 rejects both no choice (-1) and the blank first entry (0). For example,
        ' picking the first real field gives index 1, which passes.
        If Me.cbVarInput.SelectedIndex <= 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String63
            Return False
        End If

        ' All six boxes at -1 means no pair was started at all.
        If Me.cbmpField1.SelectedIndex = -1 And Me.cbotherField1.SelectedIndex = -1 And Me.cbmpField2.SelectedIndex = -1 And Me.cbotherField2.SelectedIndex = -1 And Me.cbmpField3.SelectedIndex = -1 And Me.cbotherField3.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String64
            Return False
        End If

        ' Each pair must be both set or both unset. For example, cbmpField2 at index 3 with
        ' cbotherField2 at -1 fails with String65. The blank entry at index 0 counts as set here.
        If (Me.cbmpField1.SelectedIndex <> -1 And Me.cbotherField1.SelectedIndex = -1) Or (Me.cbotherField1.SelectedIndex <> -1 And Me.cbmpField1.SelectedIndex = -1) Or (Me.cbmpField2.SelectedIndex <> -1 And Me.cbotherField2.SelectedIndex = -1) Or (Me.cbotherField2.SelectedIndex <> -1 And Me.cbmpField2.SelectedIndex = -1) Or (Me.cbmpField3.SelectedIndex <> -1 And Me.cbotherField3.SelectedIndex = -1) Or (Me.cbotherField3.SelectedIndex <> -1 And Me.cbmpField3.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String65
            Return False
        End If

        Return True
    End Function
End Class
