' Defines a routing-rule term that evaluates to a User object. ConfigScreen fills a UserTermUC
' list with the project's active, visible users and preselects the stored user. ConfigSave reads
' the selected item's Tag back into m_User, and Evaluate reloads that user by UserID. On import,
' ImportRequest checks the stored user name against the project and either records an error line
' item or refreshes the UserID by name. ImportResolveRequest later replaces the user with the one
' the error item resolves to.
Namespace Conditions
Public Class UserTerm
    Inherits Term
    Implements IARR_ExportImport

    ''' <summary>
    ''' The term's only state. Validate passes only when it is set, and ToString reports
    ''' "Unselected" when it is not.
    ''' </summary>
    Private m_User As User
    Sub New()
    End Sub

    Public Property User As User
        Get
            Return m_User
        End Get
        Set(value As User)
            m_User = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves m_User unchanged if nothing is selected or the Tag is not a User. It always returns
    ''' True, so completeness is judged by Validate instead.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim uc_user As UserTermUC = DirectCast(UC, UserTermUC)
        If uc_user.lsvUsers.SelectedItems.Count > 0 Then
            ' ConfigScreen stores each User object in its list item's Tag, which is what is read
            ' back here.
            If uc_user.lsvUsers.SelectedItems(0).Tag IsNot Nothing AndAlso TypeOf uc_user.lsvUsers.SelectedItems(0).Tag Is User Then
                Me.m_User = DirectCast(uc_user.lsvUsers.SelectedItems(0).Tag, User)
            End If
        End If
        Return True
    End Function


    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(ShortDescription)
        Dim uc_user As New UserTermUC

        ' Limits the list to the current project's active, visible users, sorted by display name.
        Dim usersMetaData As New UserCollection
        usersMetaData.Filter.ProjectID = Context.Project.ProjectID
        usersMetaData.Filter.Active = FBEnumerations.UserActiveType.Active
        usersMetaData.Filter.Hidden = FBEnumerations.UserVisibility.Visible
        usersMetaData.Filter.Sort = "DisplayName"

        Context.Business.GetCollection(usersMetaData)

        For Each userTemp As User In usersMetaData
            ' Users flagged ClipboardOnly or FormsOnly never enter the list. This means they
            ' cannot be picked, and a stored user of that kind is not preselected in edit mode.
            If userTemp.ClipboardOnly = False AndAlso userTemp.FormsOnly = False Then
                ' The columns are filled in the order name, display name, email, UserID.
                Dim uniqueUser As New ListViewItem(userTemp.Name)
                uniqueUser.SubItems.Add(userTemp.DisplayName)
                uniqueUser.SubItems.Add(userTemp.Email)
                uniqueUser.SubItems.Add(userTemp.UserID)
                uniqueUser.Tag = userTemp
                uc_user.lsvUsers.Items.Add(uniqueUser)
            End If
        Next

        ' Only the first list item whose UserID matches the stored user is selected. The list gets
        ' focus so the selection is visible.
        If m_User IsNot Nothing Then 'we are into edit mode of a condition
            'find the user and put it as being selected
            For Each item As ListViewItem In uc_user.lsvUsers.Items
                If item.Tag IsNot Nothing AndAlso TypeOf item.Tag Is User Then
                    Dim userInList As User = DirectCast(item.Tag, User)
                    If userInList.UserID = Me.m_User.ID Then
                        uc_user.lsvUsers.Focus()
                        item.Selected = True
                        item.Focused = True
                        Exit For
                    End If
                End If
            Next
        End If

        Return uc_user
    End Function

    Public Overrides Function Evaluate(argument As Object) As Object
        ValidateContext(ShortDescription)
        ' Replaces m_User with the object loaded for its UserID. The returned user therefore
        ' reflects current data rather than the copy captured at configuration.
        m_User = DirectCast(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, m_User.UserID), User)
        Return Me.m_User
    End Function

    Public Overrides ReadOnly Property Image16x16 As Drawing.Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return ("Value returned is a User.")
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return ("User")
        End Get
    End Property

    Public Overrides Function ToString() As String
        If Me.m_User Is Nothing Then
            Return "User: Unselected"
        Else
            Return $"User '{Me.m_User.Name}'"
        End If
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return Me.m_User IsNot Nothing
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Object
    End Function


    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        ' An empty name skips every check, leaving the imported UserID as is.
        If Me.User.Name <> "" Then
            Dim users_in_project As Dictionary(Of Long, String) = StencilFunctions.UsersInProject(Context)
            ' A name outside the project is split into two cases using CheckUserExists: unknown
            ' everywhere (Missing) or existing but not in this project (Missing_from_Project).
            ' Each error line item carries the name and the logged-in user's Admin flag.
            If Not users_in_project.ContainsValue(Me.User.Name) Then
                'the user name does not exist in the project, figure out why
                If Not StencilFunctions.CheckUserExists(Me.User.Name, Context) Then
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem($"Could not find User ""{Me.User.Name}""", DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Missing, di_Guid, Me.User.Name, Context.Business.LoggedInUser.Admin))
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem($"User ""{Me.User.Name}"" is not in this project", DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Missing_from_Project, di_Guid, Me.User.Name, Context.Business.LoggedInUser.Admin))
                End If

            Else
                'now get the id based on the name
                Dim userColl As New UserCollection
                ' The name is in the project, so the first user found with that name supplies the
                ' UserID. If no user is returned, the imported UserID stays.
                userColl.Filter.Name = Me.User.Name
                Context.Business.GetCollection(userColl)
                If userColl.Count > 0 Then
                    Dim u As User = userColl(0)
                    If u IsNot Nothing Then
                        Me.User.UserID = u.UserID
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' Only the two missing-user error types are handled. IsMeCheck must match the item to this
        ' term's user name before User is replaced by the object loaded for ResolvedID.
        If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Missing Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Missing_from_Project Then
            If lineItem.IsMeCheck(lineItem.ErrType, Me.User.Name) Then
                Me.User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID)
            End If
        End If
    End Sub
End Class
End Namespace
