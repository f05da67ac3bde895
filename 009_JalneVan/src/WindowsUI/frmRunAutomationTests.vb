' A form that lets the user pick a server group from a combo box for running automation tests.
' Callers set RouteType and optionally ServerGroupID, then call LoadServerGroupControl with a
' business context. That method loads, filters and binds the groups and selects one, and it reads
' m_RouteType, so RouteType must be set first. After that, ServerGroupID follows the combo box
' selection through the SelectedIndexChanged handler.
Imports JalneVan.Business

Namespace WindowsUI
Public Class frmRunAutomationTests

    Private m_FBBusiness As BaseBusiness = Nothing
    Private m_ServerGroupID As Long

    Public WriteOnly Property FBBusiness As BaseBusiness
        Set(value As BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property

    Public Property ServerGroupID As Long
        Get
            Return m_ServerGroupID
        End Get
        Set(value As Long)
            m_ServerGroupID = value
        End Set
    End Property

    Private m_RouteType As FBEnumerations.RouteType
    Public Property RouteType As FBEnumerations.RouteType
        Get
            Return m_RouteType
        End Get
        Set(value As FBEnumerations.RouteType)
            m_RouteType = value
        End Set
    End Property

    Public Sub LoadServerGroupControl(ByVal fbBusinessContext As Business.BaseBusiness)
        fbBusinessContext.ServerGroups.Filter.Sort = "ServerGroupID"
        fbBusinessContext.ServerGroups.Fill()
        Dim index As Integer
        ' Loops backwards so RemoveAt does not shift the indexes still to be visited. On-demand
        ' groups are dropped unless the logged-in user name is ESUSER, compared
        ' case-insensitively, or the route type is one of the six listed; other groups always
        ' stay.
        For index = fbBusinessContext.ServerGroups.Count - 1 To 0 Step -1
            If fbBusinessContext.ServerGroups(index).RunAt = FBEnumerations.ServerGroupRunAt.OnDemand Then
                If Not fbBusinessContext.LoggedInUser.Name.ToUpper.Equals("ESUSER") And Not (m_RouteType = FBEnumerations.RouteType.AutoIndex) And Not (m_RouteType = FBEnumerations.RouteType.AutoOCR) _
                        And Not (m_RouteType = FBEnumerations.RouteType.GlobalSearch) And Not (m_RouteType = FBEnumerations.RouteType.Renditions) _
                        And Not (m_RouteType = FBEnumerations.RouteType.SiteOCR) And Not (m_RouteType = FBEnumerations.RouteType.SocialMedia) Then
                    fbBusinessContext.ServerGroups.RemoveAt(index)

                End If
            End If
        Next

        Dim groupDataSet As DataSet = fbBusinessContext.ServerGroups.Dataset
        Me.cmbServerGroup.ValueMember = "ServerGroupID"
        Me.cmbServerGroup.DisplayMember = "Name"
        ' ValueMember and DisplayMember are set before DataSource so the bound items resolve to
        ' ServerGroupID values and Name text.
        Me.cmbServerGroup.DataSource = groupDataSet.Tables(0)

        'set the ServerGroupID if one was set from the caller or set it to first in the list
        If m_ServerGroupID > 0 Then
            Me.cmbServerGroup.SelectedValue = m_ServerGroupID
        ElseIf Me.cmbServerGroup.Items.Count > 0 Then
            Me.cmbServerGroup.SelectedIndex = 0
        End If

        'update the property with what was selected
        Me.m_ServerGroupID = Me.cmbServerGroup.SelectedValue
    End Sub

    Private Sub cmbServerGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServerGroup.SelectedIndexChanged
        ' Keeps ServerGroupID in step with each selection; SelectedValue is the row's
        ' ServerGroupID column because of the ValueMember set during loading.
        Me.m_ServerGroupID = Me.cmbServerGroup.SelectedValue
    End Sub

End Class
End Namespace
