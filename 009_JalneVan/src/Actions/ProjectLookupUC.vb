' Lets the user pick a project and pair up its fields for a routing rule. Choosing a project
' fetches it through the Business object of the shared RoutingRuleContext. The project's fields,
' headed by a blank entry, are then loaded into four field combo boxes. DataValidate checks those
' selections in a fixed order and returns the first failing rule's message, and the radio buttons
' show or hide the "contains" controls. UCContext must be set before a project is chosen.
Imports JalneVan.DocumentManager
Imports JalneVanLinkLibrary

Namespace Actions
Public Class ProjectLookupUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Backing field read by the project selection handler. If it is not set, that handler fails on
    ''' the first pick.
    ''' </summary>
    Private m_UCContext As RoutingRuleContext
    Public Property UCContext() As RoutingRuleContext
        Get
            Return Me.m_UCContext
        End Get
        Set(ByVal value As RoutingRuleContext)
            Me.m_UCContext = value
        End Set
    End Property

    Private Sub cbSelectProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectProject.SelectedIndexChanged
        ' The index is -1 when nothing is selected, so no project is fetched and the field lists
        ' are left as they are.
        If cbSelectProject.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim proj As New Project
        Try
            ' Asks the context's Business object for the item of type Project whose number is the
            ' selected value converted to Long. Any exception from the lookup is passed on to the
            ' caller.
            proj = CType(Me.m_UCContext.Business.GetObjectItem(FBEnumerations.ObjectType.Project, CLng(cbSelectProject.SelectedValue)), Project)
        Catch ex As Exception
            Throw ex
        End Try

        Dim ds1 As New DataSet
        Dim ds2 As New DataSet
        Dim ds3 As New DataSet
        Dim ds4 As New DataSet
        If Not proj Is Nothing Then
            proj.Fields.Fill()
            Dim fc As New FieldCollection
            Dim fnull As New Field
            ' The blank field with number 0 sits at index 0 of every list. DataValidate treats
            ' cbVarInput index 0 or below as "nothing chosen".
            fnull.Name = ""
            fnull.Number = 0
            fc.Add(fnull)
            For Each f As Field In proj.Fields
                Dim ff As Field = CType(f.Clone, Field)
                fc.Add(ff)
            Next
            ' Each combo box gets its own copy of the dataset. Boxes bound to one shared table
            ' would share a CurrencyManager and move their selections together.
            ds1 = fc.Dataset.Copy
            cbotherField1.ValueMember = "Number"
            cbotherField1.DisplayMember = "Name"
            cbotherField1.DataSource = ds1.Tables(0)
            ' Clears the first row that binding selects by itself, so the user starts with no
            ' choice.
            cbotherField1.SelectedIndex = -1
            ds2 = fc.Dataset.Copy
            cbotherField2.ValueMember = "Number"
            cbotherField2.DisplayMember = "Name"
            cbotherField2.DataSource = ds2.Tables(0)
            cbotherField2.SelectedIndex = -1
            ds3 = fc.Dataset.Copy
            cbotherField3.ValueMember = "Number"
            cbotherField3.DisplayMember = "Name"
            cbotherField3.DataSource = ds3.Tables(0)
            cbotherField3.SelectedIndex = -1
            ds4 = fc.Dataset.Copy
            cbVarInput.ValueMember = "Number"
            cbVarInput.DisplayMember = "Name"
            cbVarInput.DataSource = ds4.Tables(0)
            cbVarInput.SelectedIndex = -1
        End If

    End Sub

    Private Sub ProjectLookupUC_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.cbSelectProject.Focus()
    End Sub

    ''' <summary>
    ''' Each failing check sets ErrorMessage from resources and returns False. Only when all four
    ''' checks pass does it return True.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If (cbSelectProject.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String62
            Return (False)
        ElseIf (Me.cbVarInput.SelectedIndex <= 0) Then
            ErrorMessage = My.Resources.Routing_Rules_String63
            Return (False)
        ElseIf (cbmpField1.SelectedIndex = -1 And cbotherField1.SelectedIndex = -1 And cbmpField2.SelectedIndex = -1 And cbotherField2.SelectedIndex = -1 And _
            cbmpField3.SelectedIndex = -1 And cbotherField3.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String64
            Return (False)
        ElseIf ((cbmpField1.SelectedIndex = -1 And cbotherField1.SelectedIndex <> -1) Or (cbotherField1.SelectedIndex = -1 And cbmpField1.SelectedIndex <> -1) Or _
            (cbmpField2.SelectedIndex = -1 And cbotherField2.SelectedIndex <> -1) Or (cbotherField2.SelectedIndex = -1 And cbmpField2.SelectedIndex <> -1) Or _
            (cbmpField3.SelectedIndex = -1 And cbotherField3.SelectedIndex <> -1) Or (cbotherField3.SelectedIndex = -1 And cbmpField3.SelectedIndex <> -1)) Then
            ErrorMessage = My.Resources.Routing_Rules_String65
            Return (False)
        Else
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Shared by both radio buttons. The "contains" label and combo box are visible only while
    ''' rbUser is checked.
    ''' </summary>
    Private Sub RBsCheckedChanged(sender As Object, e As EventArgs) Handles rbValue.CheckedChanged, rbUser.CheckedChanged
        If Me.rbUser.Checked Then
            Me.lbContains.Visible = True
            Me.cbUsrContain.Visible = True
        Else
            Me.lbContains.Visible = False
            Me.cbUsrContain.Visible = False
        End If

    End Sub

End Class
End Namespace
