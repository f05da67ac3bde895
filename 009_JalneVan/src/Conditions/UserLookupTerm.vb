Namespace Conditions
''' <summary>
''' Term giving the project users whose user fields match the file's project fields, pair by pair
''' (up to three pairs). ReturnAll gives every match as a list; otherwise the first match, or
''' Nothing when none matches.
''' </summary>
Public Class UserLookupTerm
    Inherits Term

    ''' <summary>
    ''' The user properties a project field can be matched with.
    ''' </summary>
    Public Shared ReadOnly UserFields As String() = {"Name", "DisplayName", "Email", "Address1", "Address2", "City", "State", "Zip", "Phone", "Fax", "Website", "Custom1", "Custom2", "Custom3", "Custom4", "Custom5", "Custom6"}

    ''' <summary>
    ''' ConfigSave sets this from the third entry of cbVarInput (index 2, "All matching users").
    ''' ConfigScreen maps False back to index 1, so a blank choice at index 0 is saved as False.
    ''' </summary>
    Public Property ReturnAll As Boolean
    ''' <summary>Project field numbers (0 = pair unused).</summary>
    Public Property ProjectFields As Integer() = {0, 0, 0}
    ''' <summary>User property names, from UserFields.</summary>
    Public Property OtherFields As String() = {"", "", ""}

    ''' <summary>
    ''' All users of the current project are loaded, and each one is tested against every active
    ''' pair. A pair is active only when its project field number is above 0 and its user property
    ''' name is non-empty. With no active pair, every project user matches.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        Dim users As New UserCollection
        users.Filter.ProjectID = Context.Project.ProjectID
        Context.Business.GetCollection(users)
        Dim matches As New List(Of User)
        For Each u As User In users
            Dim ok As Boolean = True
            For i As Integer = 0 To 2
                If ProjectFields(i) > 0 AndAlso Not String.IsNullOrEmpty(OtherFields(i)) Then
                    ' The property named in OtherFields(i) is read late-bound. A name that User
                    ' does not have throws at evaluation time.
                    Dim userValue As Object = CallByName(u, OtherFields(i), CallType.Get)
                    ' Appending "" turns Nothing into an empty string, so a missing user value
                    ' matches an empty file field. The comparison ignores case: a City of "Boston"
                    ' matches a file field of "BOSTON".
                    If Not String.Equals(CStr(userValue & ""), Context.File.Field(ProjectFields(i)) & "", StringComparison.OrdinalIgnoreCase) Then ok = False
                End If
            Next
            ' Pairs combine with AND: one mismatch anywhere excludes the user.
            If ok Then matches.Add(u)
        Next
        ' The list is returned even when it is empty.
        If ReturnAll Then Return matches
        Return matches.FirstOrDefault()
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Object
    End Function

    ''' <summary>
    ''' Row 0 holds the project field boxes and row 1 the user property boxes, both in pair order.
    ''' c(k)(i) therefore lines up with ProjectFields(i) and OtherFields(i).
    ''' </summary>
    Private Function Combos(uc As UserLookupTermUC) As ComboBox()()
        Return {New ComboBox() {uc.cbmpField1, uc.cbmpField2, uc.cbmpField3}, New ComboBox() {uc.cbotherField1, uc.cbotherField2, uc.cbotherField3}}
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim luc As UserLookupTermUC = DirectCast(UC, UserLookupTermUC)
        Dim c = Combos(luc)
        ReturnAll = luc.cbVarInput.SelectedIndex = 2
        For i As Integer = 0 To 2
            ' Index 0 is the blank entry that ConfigScreen adds, so choosing it stores 0 or "" and
            ' turns the pair off.
            ProjectFields(i) = If(c(0)(i).SelectedIndex > 0, CType(c(0)(i).SelectedItem, Field).Number, 0)
            OtherFields(i) = If(c(1)(i).SelectedIndex > 0, CStr(c(1)(i).SelectedItem), "")
        Next
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim luc As New UserLookupTermUC
        luc.Context = Context
        Dim c = Combos(luc)
        luc.cbVarInput.Items.AddRange(New Object() {"", "First matching user", "All matching users"})
        luc.cbVarInput.SelectedIndex = If(ReturnAll, 2, 1)
        For i As Integer = 0 To 2
            c(0)(i).Items.Add("")
            c(1)(i).Items.Add("")
            c(1)(i).Items.AddRange(UserFields)
            c(0)(i).SelectedIndex = 0
            ' Without a project, the field boxes hold only the blank entry, and a saved field
            ' number is shown as unused.
            If Context IsNot Nothing AndAlso Context.Project IsNot Nothing Then
                For Each fld As Field In Context.Project.Fields
                    Dim idx As Integer = c(0)(i).Items.Add(fld)
                    If fld.Number = ProjectFields(i) Then c(0)(i).SelectedIndex = idx
                Next
            End If
            ' IndexOf gives -1 for a name not in the list, and Math.Max turns that into the blank
            ' entry. An empty name finds the blank entry itself at 0.
            c(1)(i).SelectedIndex = Math.Max(0, c(1)(i).Items.IndexOf(OtherFields(i)))
        Next
        Return luc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Only the project field numbers are checked; an empty user property name still passes
        ' here.
        If Not ProjectFields.Any(Function(n) n > 0) Then
            message = My.Resources.UserLookup_DataValidate_2
            Return False
        End If
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ProjectLookup
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is the user (or users) whose user fields match the file's fields."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "User Lookup"
        End Get
    End Property
End Class
End Namespace
