Imports JalneVan.Conditions
Imports DiagramDesigner.Resources

Namespace Conditions
Public Class OEM_UserTerm
    Inherits Term
    Implements IARR_ExportImport
    Private m_User As User

    Public Sub New()
    End Sub
    Public Property User() As User
        Get
            Return m_User
        End Get
        Set(ByVal Value As User)
            m_User = Value
        End Set
    End Property
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim theConfigScreen As OEM_UserTermUC = UC
        If theConfigScreen.lsvUsers.SelectedItems.Count > 0 AndAlso TypeOf theConfigScreen.lsvUsers.SelectedItems(0).Tag Is User Then
            m_User = theConfigScreen.lsvUsers.SelectedItems(0).Tag
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim theConfigScreen As New OEM_UserTermUC
        Dim theUserCollection As New UserCollection
        theUserCollection.Filter.ProjectID = Context.Project.ProjectID
        theUserCollection.Filter.Sort = "DisplayName"
        Context.Business.GetCollection(theUserCollection)
        For Each theUser As User In theUserCollection
            Dim theItem As New System.Windows.Forms.ListViewItem(theUser.Name)
            theItem.SubItems.Add(theUser.DisplayName)
            theItem.SubItems.Add(theUser.Email)
            theItem.SubItems.Add(theUser.UserID)
            theItem.Tag = theUser
            theConfigScreen.lsvUsers.Items.Add(theItem)
        Next
        If Not m_User Is Nothing Then
            For Each theItem As System.Windows.Forms.ListViewItem In theConfigScreen.lsvUsers.Items
                If Not theItem.Tag Is Nothing AndAlso TypeOf theItem.Tag Is User Then
                    Dim theUser As User = theItem.Tag
                    If theUser.UserID = m_User.ID Then
                        theConfigScreen.lsvUsers.Focus()
                        theItem.Selected = True
                        theItem.Focused = True
                        Exit For
                    End If
                End If
            Next
        End If
        Return theConfigScreen
    End Function

    Public Overrides Function Evaluate(ByVal argument As Object) As Object
        ValidateContext(ShortDescription)
        Return m_User
    End Function
    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a User."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "User"
        End Get
    End Property

    Public Overrides Function ToString() As String
        If m_User Is Nothing Then
            Return "User: Unselected"
        Else
            Return String.Format("User '{0}'", m_User.Name)
        End If
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return Not (m_User Is Nothing)
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Object
    End Function
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub
    Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If m_User.Name <> "" Then
            Dim theUserDict As Dictionary(Of Long, String) = StencilFunctions.UsersInProject(Context)
            Dim theUserExistInProject As Boolean = theUserDict.ContainsValue(m_User.Name)

            If Not theUserExistInProject Then
                Dim theUserExistOutsideProject As Boolean = StencilFunctions.CheckUserExists(m_User.Name, Context)
                If Not theUserExistOutsideProject Then
                    lineItems.Add(New ImportErrorLineItem(String.Format("Could not find User ""{0}""", m_User.Name), ImportErrorLineItem.ErrorType.NoUser, di_Guid, m_User.Name, Context.Business.LoggedInUser.Admin))
                Else
                    lineItems.Add(New ImportErrorLineItem(String.Format("User ""{0}"" is not in this project", m_User.Name), ImportErrorLineItem.ErrorType.UserNotInProject, di_Guid, m_User.Name, Context.Business.LoggedInUser.Admin))
                End If
            Else
                Dim theUserColl As New UserCollection()
                theUserColl.Filter.Name = m_User.Name
                Context.Business.GetCollection(theUserColl)

                If (theUserColl.Count > 0) Then
                    Dim theUser = theUserColl(0)
                    If (theUser IsNot Nothing) Then
                        m_User.UserID = theUser.UserID
                    End If
                End If
            End If

        End If

    End Sub
    Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If lineItem.ErrType = ImportErrorLineItem.ErrorType.NoUser Or lineItem.ErrType = ImportErrorLineItem.ErrorType.UserNotInProject Then
            If lineItem.IsMeCheck(lineItem.ErrType, m_User.Name) Then
                Me.User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID)
            End If
        End If
    End Sub
End Class
End Namespace
