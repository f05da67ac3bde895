''' <summary>
''' Checks the user and group names stored on diagram connections against the current business and
''' project, adding an ImportErrorLineItem for each name that can't be resolved. Each resolved name
''' becomes an ID token in UserPickListFilter. The Check sweeps test project membership first and
''' only test existence when membership fails, so each error says whether a name is unknown or just
''' outside the project. The Fix methods substitute a chosen User or Group for a missing name and
''' add its token. User tokens look like ",7," and group tokens like ",G3,".
''' </summary>
Public Class StencilFunctions

    ''' <summary>
    ''' dItem supplies only the ID written on each error line. Every line item also carries the
    ''' logged-in user's Admin flag.
    ''' </summary>
    Public Shared Sub ConnectionCheckUsers(dItem As DiagramDesigner.DesignerItem, dItemConnections As List(Of DiagramDesigner.Connection), lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, Context As RoutingRuleContext)

        For Each c As DiagramDesigner.Connection In dItemConnections
            ' Only filters that contain a comma are split. A lone "alice" is skipped, while
            ' "alice," or "alice,bob" is processed. Empty tokens left by leading, trailing or
            ' doubled commas are dropped by the s <> "" test.
            If Not c.UserNamePickListFilter.Equals("") And c.UserNamePickListFilter.Contains(",") Then 'it's a comma delimited list of user/groups
                'Split then check each User/Group Name
                'Do not add "UserPickListFilter.Contains(",3,") it's handled automatically on import
                Dim NamesList As String() = c.UserNamePickListFilter.Split(",")
                For Each s As String In NamesList
                    If s <> "" Then
                        ' An unknown name gives MissingUser, and a known user outside the project
                        ' gives MissingUserNotInProject. In both cases no ID token is added.
                        If CheckUserIsInProject(s, Context) = False Then
                            If CheckUserExists(s, Context) = False Then
                                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find User ""{0}""", s), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingUser, dItem.ID, s, Context.Business.LoggedInUser.Admin))
                            Else
                                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("User ""{0}"" is not in this project", s), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingUserNotInProject, dItem.ID, s, Context.Business.LoggedInUser.Admin))
                            End If
                        Else
                            ' When "bob" resolves to UserID 7, ",7," is appended unless it is
                            ' already there, so running the check again does not duplicate it.
                            Dim ucoll As New UserCollection
                            ucoll.Filter.Name = s
                            Context.Business.GetCollection(ucoll)
                            If ucoll(0) IsNot Nothing Then
                                If Not c.UserPickListFilter.Contains("," & ucoll(0).UserID & ",") Then
                                    c.UserPickListFilter = c.UserPickListFilter & "," & ucoll(0).UserID & ","
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

    End Sub

    Public Shared Sub ConnectionCheckGroups(dItem As DiagramDesigner.DesignerItem, dItemConnections As List(Of DiagramDesigner.Connection), lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, Context As RoutingRuleContext)

        For Each c As DiagramDesigner.Connection In dItemConnections
            If Not c.GroupNamePickListFilter.Equals("") And c.GroupNamePickListFilter.Contains(",") Then 'it's a comma delimited list of user/groups
                'Split then check each User/Group Name
                'Do not add "UserPickListFilter.Contains(",3,") it's handled automatically on import
                Dim NamesList As String() = c.GroupNamePickListFilter.Split(",")
                For Each s As String In NamesList
                    If s <> "" Then
                        If CheckGroupIsInProject(s, Context) = False Then
                            If CheckGroupExists(s, Context) = False Then
                                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Group ""{0}""", s), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingGroup, dItem.ID, s, Context.Business.LoggedInUser.Admin))
                            Else
                                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Group ""{0}"" is not in this project", s), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.MissingGroupNotInProject, dItem.ID, s, Context.Business.LoggedInUser.Admin))
                            End If
                        Else
                            Dim gcoll As New GroupCollection
                            gcoll.Filter.Name = s
                            Context.Business.GetCollection(gcoll)
                            If gcoll(0) IsNot Nothing Then
                                ' Group IDs go into the same UserPickListFilter as user IDs, with
                                ' a G prefix. ID 3 therefore becomes ",G3," and can't collide with
                                ' the user token ",3,".
                                If Not c.UserPickListFilter.Contains(",G" & gcoll(0).GroupID & ",") Then
                                    c.UserPickListFilter = c.UserPickListFilter & ",G" & gcoll(0).GroupID & ","
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next

    End Sub


    ''' <summary>
    ''' Matches missingUserName only as a whole comma-separated token and renames it to
    ''' fixUser.Name. It then appends the user's ID token if that token is absent. Connections that
    ''' don't contain the token are left unchanged.
    ''' </summary>
    Public Shared Sub ConnectionFixUser(conns As List(Of DiagramDesigner.Connection), missingUserName As String, fixUser As User)
        For Each c As DiagramDesigner.Connection In conns
            If Array.IndexOf(c.UserNamePickListFilter.Split(","c), missingUserName) >= 0 Then
                c.UserNamePickListFilter = ReplaceNameToken(c.UserNamePickListFilter, missingUserName, fixUser.Name)
                If Not c.UserPickListFilter.Contains("," & fixUser.UserID & ",") Then
                    c.UserPickListFilter = c.UserPickListFilter & "," & fixUser.UserID & ","
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces exact token matches and keeps both the order and any empty tokens. For example,
    ''' replacing "bob" with "robert" in "alice,bob,,bobby" gives "alice,robert,,bobby".
    ''' </summary>
    Private Shared Function ReplaceNameToken(list As String, oldName As String, newName As String) As String
        Dim parts As String() = list.Split(","c)
        For i As Integer = 0 To parts.Length - 1
            If parts(i) = oldName Then parts(i) = newName
        Next
        Return String.Join(",", parts)
    End Function

    ''' <summary>
    ''' The token added here goes into UserPickListFilter with the G prefix, not into
    ''' GroupNamePickListFilter.
    ''' </summary>
    Public Shared Sub ConnectionFixGroup(conns As List(Of DiagramDesigner.Connection), missingGroupName As String, fixGroup As Group)
        For Each c As DiagramDesigner.Connection In conns
            If Array.IndexOf(c.GroupNamePickListFilter.Split(","c), missingGroupName) >= 0 Then
                c.GroupNamePickListFilter = ReplaceNameToken(c.GroupNamePickListFilter, missingGroupName, fixGroup.Name)
                If Not c.UserPickListFilter.Contains(",G" & fixGroup.GroupID & ",") Then
                    c.UserPickListFilter = c.UserPickListFilter & ",G" & fixGroup.GroupID & ","
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when a user lookup filtered by name reports at least one match, whether or not
    ''' that user is in the project.
    ''' </summary>
    Public Shared Function CheckUserExists(userName As String, Context As RoutingRuleContext) As Boolean

        Dim ucoll As New UserCollection
        ucoll.Filter.Name = userName
        Context.Business.GetCollection(ucoll)
        If ucoll.TotalCount < 1 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Runs the global "Users In Project Groups" report with ProjectID set to the context project.
    ''' It returns a map from UserID to UserName built from the first result table.
    ''' Reports.Filter.Level is left set to global afterwards, and a repeated UserID would make
    ''' Dictionary.Add throw.
    ''' </summary>
    Public Shared Function UsersInProject(Context As RoutingRuleContext) As Dictionary(Of Long, String)
        Context.Business.Reports.Filter.Level = FBEnumerations.ReportLevel.LevelGlobal
        Context.Business.Reports.Fill()
        Dim currentReport As New Report
        currentReport = Context.Business.Reports.FindReport("Users In Project Groups")
        currentReport.ReportParms.Fill()
        Dim REP As ReportParm
        For Each REP In currentReport.ReportParms
            Select Case REP.Name
                Case "ProjectID"
                    REP.Value = Context.Project.ProjectID
                Case Else
                'No Need
            End Select
        Next
        currentReport.Run()
        Dim dictResults As New Dictionary(Of Long, String)

        For Each r As DataRow In currentReport.DataSet.Tables(0).Rows
            ' Convert.ToUInt32 rejects IDs below zero or above the UInt32 range with an
            ' OverflowException. Valid values are widened to the Long key.
            dictResults.Add(Convert.ToUInt32(r("UserID")), r("UserName").ToString)
        Next
        Return dictResults

    End Function

    ''' <summary>
    ''' Fetches the project's groups and each group's users again on every call. It returns True at
    ''' the first group that lists userName, so membership through any one group is enough.
    ''' </summary>
    Public Shared Function CheckUserIsInProject(userName As String, Context As RoutingRuleContext) As Boolean

        Context.Business.GetCollection(Context.Project.Groups)
        For Each g As Group In Context.Project.Groups
            Context.Business.GetCollection(g.Users)
            Dim u As User = g.Users.FindUser(userName)
            If u IsNot Nothing Then
                Return True
            End If
        Next
        Return False

    End Function


    ''' <summary>
    ''' This works on the shared Business.Groups collection and restores its previous Name filter
    ''' before refilling it.
    ''' </summary>
    Public Shared Function CheckGroupExists(groupName As String, Context As RoutingRuleContext) As Boolean

        ' Both branches restore the filter and refill before returning. Other readers of
        ' Business.Groups therefore get their earlier list back, whether or not groupName matched.
        Dim gcoll As GroupCollection = Context.Business.Groups
        Dim previousName As String = gcoll.Filter.Name
        gcoll.Filter.Name = groupName
        Context.Business.GetCollection(gcoll)
        If gcoll.TotalCount < 1 Then
            gcoll.Filter.Name = previousName
            gcoll.Fill()
            Return False
        Else
            gcoll.Filter.Name = previousName
            gcoll.Fill()
            Return True
        End If

    End Function

    Public Shared Function CheckGroupIsInProject(groupName As String, Context As RoutingRuleContext) As Boolean

        ' Groups are fetched only when the collection is not yet Filled, so later calls reuse the
        ' cached list. The name comparison is exact and case-sensitive, so "Sales" does not match
        ' "sales".
        If Context.Project.Groups.Filled = False Then
            Context.Business.GetCollection(Context.Project.Groups)
        End If
        For Each g As Group In Context.Project.Groups
            If g.Name.Equals(groupName) Then
                Return True
            End If
        Next
        Return False

    End Function

End Class
