' Sends each user one HTML summary email listing their open workflow assignment counts, then
' completes the routed item. GetAssignmentCount runs the FBReport_RouteAssignments report and
' turns each row into a WorkflowAssignmentCount, marking rows without a route name as ad-hoc with
' RouteID -1. Execute groups those records per user and builds a nested list of links to the
' Assignments page per route. It substitutes that list into the WFSummaryEmailsHTML template and
' mails it. The routed item is forwarded, made inactive and saved only after every user's email
' has been sent.
Imports JalneVan.FBEnumerations

Namespace Actions
Public Class WorkflowSummaryEmailsAction
    Inherits Action

#Region " Properties "

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return My.Resources.WFSummaryEmails
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.WFSummaryEmails
        End Get
    End Property

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_SendEmail
        End Get
    End Property

#End Region

#Region " Methods "

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Return Nothing
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function Execute() As RoutingRuleResult
        Me.ValidateContext(ShortDescription)
        ' A routed item is required because Execute closes it at the end.
        If Context.RoutedItem Is Nothing Then Throw New Exception(Context.Route.DisplayName & ": " & My.Resources.Automation_Error_NoAssignmentFound)

        Dim lst As List(Of WorkflowAssignmentCount) = Me.GetAssignmentCount
        Dim distLst As List(Of Long) = lst.Select(Function(x) x.UserID).Distinct.ToList
        ' Each link ends with a route ID, or with -1 for the ad-hoc entry.
        Dim link As String = Context.Business.Settings.GetPropertyValue("ServerURL") & "/Assignments.aspx?RouteID="


        For Each userID As Long In distLst
            ' Ad-hoc and route records are split by RouteID. Records with RouteID 0, or a negative
            ' value other than -1, fall into neither list.
            Dim adHoc As List(Of WorkflowAssignmentCount) = lst.Where(Function(p) p.UserID = userID AndAlso p.RouteID = -1).ToList
            Dim withRoute As List(Of WorkflowAssignmentCount) = lst.Where(Function(p) p.UserID = userID AndAlso p.RouteID > 0).ToList
            Dim lstString As String = "<li><a href='{0}'>{1}</a></li>"
            Dim parentString As String = "<li>{0}</li>"
            Dim msgAssignments As String = String.Empty
            Dim email As String = String.Empty

            'Setup assignments under ad-hoc route
            If adHoc.Any Then
                ' Only the first ad-hoc record is used, so its count is the one shown, and its
                ' address becomes the recipient.
                Dim item As WorkflowAssignmentCount = adHoc.First
                email = item.Email
                msgAssignments = msgAssignments & String.Format(lstString, link & "-1", "Ad-hoc Route (" & item.Count & ")")
            End If

            ' Keeps one representative record per parent route, which supplies the parent name and
            ' ID. Route records with ParentRouteId 0 or below are left out of the email.
            Dim routeLst As List(Of WorkflowAssignmentCount) = withRoute.Where(Function(p) p.ParentRouteId > 0).GroupBy(Function(w) w.ParentRouteId).Select(Function(x) x.FirstOrDefault).ToList
            If routeLst.Any Then
                ' The recipient comes from the ad-hoc record when there is one, and otherwise from
                ' the first parented route record. A user with neither gets an empty address.
                If String.IsNullOrEmpty(email) Then email = routeLst.First.Email

                For Each parent As WorkflowAssignmentCount In routeLst
                    Dim lst1 As List(Of WorkflowAssignmentCount) = withRoute.Where(Function(x) x.ParentRouteId.Equals(parent.ParentRouteId)).ToList

                    'If there is only one then just list it to save space
                    If lst1.Count = 1 Then
                        Dim item As WorkflowAssignmentCount = lst1.First
                        msgAssignments = msgAssignments & String.Format(lstString, link & item.RouteID, item.Name & " (" & item.Count & ")")
                    Else
                        ' Example: parent 5 with routes 11 (count 2) and 12 (count 3) yields the
                        ' item "ParentName (5)", followed by an indented table that holds the
                        ' links for 11 and 12.
                        Dim parentCount As Long = 0
                        Dim msgSub As String = String.Empty
                        For Each sub1 As WorkflowAssignmentCount In lst1
                            parentCount = parentCount + sub1.Count
                            msgSub = msgSub & String.Format(lstString, link & sub1.RouteID, sub1.Name & " (" & sub1.Count & ")")
                        Next
                        msgAssignments = msgAssignments & String.Format(parentString, parent.ParentRouteName & " (" & parentCount & ")")
                        msgAssignments = msgAssignments & "<table><tr><td style='width:20px;'></td>" &
                                                          "<td><ul style='padding-left: 15px;'>" & msgSub & "</ul></td></tr></table>"
                    End If
                Next
            End If
            'Wrap the message under a UL tag
            msgAssignments = "<ul>" & msgAssignments & "</ul>"

            Dim emailFrom As String = Me.Context.Business.DoNotReplyEmailAddress
            Dim emailBody As String = My.Resources.WFSummaryEmailsHTML
            emailBody = emailBody.Replace("$$AssignmentList$$", msgAssignments)
            Dim emailSubject As String = "Workflow Assignments Summary"

            ' The same recipient, sender, subject, body and HTML flag are passed to SendMail both
            ' as separate arguments and inside args.
            Dim args As New Mail.SendMailArguments()
            args.EmailTo = email
            args.EmailFrom = emailFrom
            args.EmailSubject = emailSubject
            args.EmailBody = emailBody
            args.IsHtml = True

            Try
                Context.Business.SendMail(email, emailFrom, emailSubject, emailBody, True, False, args)
            Catch ex As Exception
                ' The error is logged and then rethrown, so a failed send ends the loop. Later
                ' users get no email, and the routed item is not completed.
                Context.Business.Error_EventCall(1, "Send Email Error: " & ex.Message, 5)
                Throw
            End Try

        Next

        ' Reached only after all emails have been sent. The item is saved with Forward direction,
        ' Inactive status and the current time as its completion.
        Me.Context.RoutedItem.Direction = RoutedItemDirection.Forward
        Me.Context.RoutedItem.Status = RoutedItemStatus.Inactive
        Me.Context.RoutedItem.Completed = Now
        Me.Context.Business.SaveObjectItem(Me.Context.RoutedItem)

        Return RoutingRuleResult.Normal
    End Function

    Private Function GetAssignmentCount() As IList(Of WorkflowAssignmentCount)

        Dim rpt As New Report
        rpt.Name = "FBReport_RouteAssignments"
        rpt.Source = "FBReport_RouteAssignments"

        rpt.ReportParms.Add(New ReportParm("UserID", String.Empty, ReportParmType.Text, 4000, "0"))
        rpt.ReportParms.Add(New ReportParm("isFromProcess", String.Empty, ReportParmType.Unknown, 4000, "1"))
        Me.Context.Business.WireObject(rpt)
        rpt.Run()

        Dim item As New WorkflowAssignmentCount()
        Dim totalList As New List(Of WorkflowAssignmentCount)
        totalList.Clear()

        ' Only the first table of the report's dataset is read.
        For Each row As DataRow In rpt.DataSet.Tables(0).Rows
            ' A DBNull RouteName converts to an empty string, so both tests fail only for null.
            ' Any non-null name, even an empty one, takes the route branch.
            If row("RouteName") IsNot DBNull.Value OrElse
              Not String.IsNullOrEmpty(row("RouteName").ToString) Then

                item = New WorkflowAssignmentCount()

                item.Name = row("RouteName").ToString
                ' Route rows need numeric ParentRouteID, RouteID and TotalCount values, since
                ' Long.Parse throws on anything else.
                item.ParentRouteId = Long.Parse(row("ParentRouteID").ToString)
                item.ParentRouteName = row("ParentRouteName").ToString
                item.RouteID = Long.Parse(row("RouteID").ToString)
                item.Count = Long.Parse(row("TotalCount").ToString)
                item.UserID = Convert.ToInt64(row("UserID").ToString)
                item.Email = Convert.ToString(row("Email"))
                totalList.Add(item)
            Else

                ' Ad-hoc rows keep ParentRouteId 0 and get RouteID -1, which is the value Execute
                ' filters on.
                item = New WorkflowAssignmentCount()
                item.Name = "Ad-hoc Route"
                item.RouteID = -1
                item.Count = Convert.ToInt64(row("TotalCount").ToString)
                item.UserID = Convert.ToInt64(row("UserID").ToString)
                item.Email = Convert.ToString(row("Email"))
                totalList.Add(item)
            End If
        Next

        Return totalList
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

#End Region

End Class

''' <summary>
''' Holds one report row: an assignment count for one user and route, together with the parent route
''' and the user's email.
''' </summary>
Public Class WorkflowAssignmentCount
    Public Property RouteID As Long
    Public Property ParentRouteId As Long
    Public Property Name As String
    Public Property ParentRouteName As String
    Public Property Count As Long
    Public Property Info As Long
    Public Property UserID As Long
    Public Property Email As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only the route, name, count and user fields. The parent route fields and Info keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(id As Long, name As String, count As Long, userid As Long, email As String)
        Me.RouteID = id
        Me.Name = name
        Me.Count = count
        Me.UserID = userid
        Me.Email = email
    End Sub
End Class

End Namespace
