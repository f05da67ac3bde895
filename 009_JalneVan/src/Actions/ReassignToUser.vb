Namespace Actions
''' <summary>
''' Reassigns the routed item to UserID (without running the rules again) and holds the old item.
''' </summary>
Public Class ReassignToUser
    Inherits Action

    Private m_UserID As Long
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal value As Long)
            m_UserID = value
        End Set
    End Property

    Private m_Comment As String
    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal value As String)
            m_Comment = value
        End Set
    End Property

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' The item is reassigned by its ID to the stored user. Both the comment and m_UserID are
        ' passed exactly as last saved, and m_UserID stays 0 if no user was ever picked.
        Context.Business.RouteReassign(Context.RoutedItem.RoutedItemID, m_Comment, m_UserID, False)
        ' StopStep ends the rules and routing of this pass. The reassigned item then continues
        ' from the business layer's reassignment.
        Return FBEnumerations.RoutingRuleResult.StopStep
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctl As ReassignToUserUC = CType(UC, ReassignToUserUC)
        ' A selection that is not a User leaves the earlier user ID in place. The comment is still
        ' overwritten with the text box.
        If TypeOf ctl.cboUsers.SelectedItem Is User Then m_UserID = CType(ctl.cboUsers.SelectedItem, User).UserID
        m_Comment = ctl.txtComment.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New ReassignToUserUC
        ctl.lblDescription.Text = LongDescription
        ' The shared user list is loaded only once. If it is already filled, it is reused as is.
        If Not Context.Business.Users.Filled Then Context.Business.Users.Fill()
        For Each u As User In Context.Business.Users
            Dim i As Integer = ctl.cboUsers.Items.Add(u)
            ' The stored user is reselected by ID. With no match, the list has no selection and
            ' the screen's validation asks for a user.
            If u.UserID = m_UserID Then ctl.cboUsers.SelectedIndex = i
        Next
        ctl.txtComment.Text = m_Comment
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Reassigns the routed item to another user."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Reassign To User"
        End Get
    End Property
End Class
End Namespace
