' Dialog for editing a route or process. InitData resolves the route object, its business and
' project, fills the custom email list and, for process routes only, loads the project's users
' into the exception-step list. On update the name is required, then the chosen exception user is
' copied onto the route before the base save and the email settings save.
Namespace UI.Forms
Public Class Route

    ''' <summary>
    ''' The route being edited: set in InitData and written back in FBObjectUpdate.
    ''' </summary>
    Private MyControl As JalneVan.Route
    ''' <summary>
    ''' Looked up from the route's ProjectID; it feeds the email list and the user filter.
    ''' </summary>
    Private _FBProject As JalneVan.Project = Nothing


    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult

        If RouteName.Text.Trim.Length = 0 Then
            ' The caption, compared in any case, chooses the message: "process" gives the
            ' process-specific text.
            If Me.FBCaptionTitle.ToUpper = "PROCESS" Then
                Me.HandleError(CType(Me.RouteName, Control), My.Resources.Process_String1)
            Else
                Me.HandleError(CType(Me.RouteName, Control), My.Resources.Route_String1)
            End If

            Return DialogResult.Cancel
        End If

        ErrorProvider1.SetError(Me.RouteName, String.Empty)

        Try
            ' Combo keys are user IDs, with 0 standing for "None".
            MyControl.ExceptionStepUserID = CLng(cb_exceptionStepUserID.SelectedValue)
            MyBase.FBObjectUpdate()
            ' Skipped if the base update throws. Any failure is reported and Cancel is
            ' returned.
            CustomEmail1.SaveSettings(Me.MyControl)
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_String2)
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function

    Private Sub Route_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = RouteName
        Me.RouteName.Select(Me.RouteName.TextLength, Me.RouteName.TextLength)
    End Sub


    Protected Overrides Sub InitData()

        ' Without a supplied object a new, empty route is edited.
        If MyBase.m_FBObject Is Nothing Then
            MyControl = New JalneVan.Route
        Else
            MyControl = CType(MyBase.m_FBObject, JalneVan.Route)
        End If

        ' A caption already set by the host is kept; the resource is only a default.
        If String.IsNullOrEmpty(MyBase.m_CaptionTitle) Then
            MyBase.m_CaptionTitle = My.Resources.Route_String2
        End If

        If MyBase.FBBus Is Nothing Then
            ' When no route object was supplied the lookup fails, and the empty catch lets the
            ' fallback below run.
            Try

                ' A route with no parent business (a new one, or none given) takes the business
                ' the host set.
                MyBase.FBBus = CType(CType(MyBase.m_FBObject, Base).FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
            Catch ex As Exception

            End Try
            If MyBase.FBBus Is Nothing Then MyBase.FBBus = MyBase.m_FBBusiness

        End If

        ' FBBus must be set by this point.
        _FBProject = CType(MyBase.FBBus.GetObjectItem(FBEnumerations.ObjectType.Project, MyControl.ProjectID), JalneVan.Project)
        CustomEmail1.FillListView(_FBProject, MyControl)


        'show exception step on processes only
        If MyControl.RouteType <> FBEnumerations.RouteType.Process Then
            gBox_ExceptionStep.Hide()
        Else
            Dim dt As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim users As New UserCollection
            users.Filter.ProjectID = _FBProject.ProjectID
            users.Filter.Sort = "DisplayName"
            MyBase.FBBus.GetCollection(users)

            ' "None" under key 0 is added first; a user whose ID is also 0 would make Add throw on
            ' the duplicate key.
            dt.Add(0, "None")
            For Each projectUser As JalneVan.User In users
                dt.Add(CInt(projectUser.UserID), projectUser.DisplayName)
            Next

            If dt.Count > 0 Then
                cb_exceptionStepUserID.DisplayMember = "Value"
                cb_exceptionStepUserID.ValueMember = "Key"
                ' A BindingSource over a dictionary yields key/value pairs, hence the "Key" and
                ' "Value" members.
                cb_exceptionStepUserID.DataSource = New BindingSource(dt, Nothing)

                ' Picks the entry whose key matches, e.g. an ExceptionStepUserID of 42 selects
                ' user 42.
                cb_exceptionStepUserID.SelectedValue = CInt(MyControl.ExceptionStepUserID)
            End If


            RouteHidden.Visible = False
        End If
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            ' A failure while loading properties is reported rather than thrown out of the form.
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Route_String2)
        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the first field of the newly chosen tab, matched by tab name.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        'to handle focus
        Dim MyTab As TabPage = CType(sender, TabControl).SelectedTab


        If MyTab IsNot Nothing And MyTab.Name = "tabRouteSettings" Then Me.RouteName.Focus()
        If MyTab IsNot Nothing And MyTab.Name = "tabCustomEmail" Then Me.CustomEmail1.EnableCustomWFEmail.Focus()

    End Sub

End Class
End Namespace
