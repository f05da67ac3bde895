' Fills in the subject and body of a routing email for a route step, and offers a convenience
' overload for the standard placeholder replacements. EvaluateSubjectAndBody looks up the step's
' routing rules first. With no rules, or with one rule whose first action does not qualify, it
' copies the Custom_Email_Body and Custom_Email_Subject extended properties of BaseEP into the
' templates. Otherwise it builds a RoutingRuleContext and evaluates each ExtendedUpdate action's
' value term against it. Order -1 actions supply the subject and Order 0 actions supply the body.
' The HTML template, its plain-text twin and the subject come back through ByRef parameters, and
' any exception is logged instead of being rethrown.
Imports JalneVan.Data.DataBase
Imports JalneVan.Services
Imports JalneVan.Module.DataUtility
Imports JalneVan.Math

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog

#Region "Public Methods"

    ''' <summary>
    ''' StringToReplace, Subject and PlainText are both input and output. EP is passed by value, so
    ''' the reassignments below never reach the caller. In the rule-evaluation path EP still holds
    ''' the caller's value, which the Catch blocks fall back to.
    ''' </summary>
    Public Sub EvaluateSubjectAndBody(ByRef StringToReplace As String, Project As Project, File As File,
                     Document As Document, Route As Route, RouteStep As RouteStep,
                     RoutedItem As RoutedItem, ByRef Subject As String, ByRef PlainText As String, EP As ExtendedProperty, BaseEP As ExtendedProperty)
        Dim Rules As List(Of Rule)
        Dim ctx As RoutingRuleContext
        Dim path As RoutePath
        Dim currentAction As Object
        Dim termResult As Object
        Dim WorkSub = String.Empty
        Dim WorkBody = String.Empty

        Try

            ' Three cases follow: no rules, a single rule, and anything else. Anything else
            ' includes a single rule with an ExtendedUpdate whose UpdateProperty is not listed
            ' below, and it falls through to full rule evaluation.
            Rules = GetStepRoutingRules(RouteStep)

            If Rules IsNot Nothing AndAlso Rules.Count = 0 Then
                EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Body")
                If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                    ' Each bare Lf is widened to CrLf first, so every line feed becomes exactly
                    ' one <BR> in the HTML. The plain-text copy keeps the raw value.
                    StringToReplace = StringToReplace.Replace("<!--$$EmailBody$$-->", EP.PropertyValue.Replace(ControlChars.Lf, ControlChars.CrLf).Replace(ControlChars.CrLf, "<BR>"))
                    PlainText = PlainText.Replace("<!--$$EmailBody$$-->", EP.PropertyValue)
                End If
                EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Subject")
                If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                    Subject = EP.PropertyValue
                End If
                Exit Sub
            ElseIf Rules IsNot Nothing AndAlso Rules.Count = 1 Then
                ' Only the first action of the single rule decides whether the defaults apply.
                currentAction = Rules(0).Actions(0)
                If Not TypeOf currentAction Is JalneVan.Actions.ExtendedUpdate Then
                    EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Body")
                    If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                        StringToReplace = StringToReplace.Replace("<!--$$EmailBody$$-->", EP.PropertyValue.Replace(ControlChars.Lf, ControlChars.CrLf).Replace(ControlChars.CrLf, "<BR>"))
                        PlainText = PlainText.Replace("<!--$$EmailBody$$-->", EP.PropertyValue)
                    End If
                    EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Subject")
                    If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                        Subject = EP.PropertyValue
                    End If
                    Exit Sub
                ElseIf TypeOf currentAction Is JalneVan.Actions.ExtendedUpdate Then
                    ' Only the project-setting and route-setting targets take the default
                    ' properties and exit. Other UpdateProperty values drop out of the Select and
                    ' go on to evaluation.
                    Select Case CType(currentAction, JalneVan.Actions.ExtendedUpdate).UpdateProperty
                        Case JalneVan.FBEnumerations.ExtendedProperties.AppliesToProjectSetting, JalneVan.FBEnumerations.ExtendedProperties.AppliesToRouteSetting
                            EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Body")
                            If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                                StringToReplace = StringToReplace.Replace("<!--$$EmailBody$$-->", EP.PropertyValue.Replace(ControlChars.Lf, ControlChars.CrLf).Replace(ControlChars.CrLf, "<BR>"))
                                PlainText = PlainText.Replace("<!--$$EmailBody$$-->", EP.PropertyValue)
                            End If
                            EP = BaseEP.ExtendedProperties.FindExtendedProperty("Custom_Email_Subject")
                            If EP IsNot Nothing AndAlso Not String.IsNullOrEmpty(EP.PropertyValue) Then
                                Subject = EP.PropertyValue
                            End If
                            Exit Sub
                    End Select
                End If
            End If

            ' The route path is resolved from the routed item's RoutePathID so that terms can see
            ' it through the context.
            path = GetObjectItem(FBEnumerations.ObjectType.RoutePath, RoutedItem.RoutePathID)

            ' Each entity is exposed both as a typed property and as a Hashtable entry keyed by
            ' name. A term can reach the same objects either way.
            ctx = New RoutingRuleContext
            With ctx
                .Business = Me
                .Dictionary = New Hashtable
                .Document = Document
                .File = File
                .Project = Project
                .Route = Route
                .RoutedItem = RoutedItem
                .RouteStep = RouteStep
                .RoutePath = path
                .Dictionary("Business") = Me
                .Dictionary("Document") = Document
                .Dictionary("File") = File
                .Dictionary("Project") = Project
                .Dictionary("Route") = Route
                .Dictionary("RoutedItem") = RoutedItem
                .Dictionary("RouteStep") = RouteStep
                .Dictionary("RoutePath") = path
            End With

            ' Rules and their actions run in list order. Only Order -1 and Order 0 are handled,
            ' and actions with any other Order are ignored.
            For Each r As Rule In Rules
                If r.Actions.Count > 0 Then
                    For Each a As Action In r.Actions
                        Select Case a.Order
                            Case -1
                                ' The subject is only set while it is still empty. The first Order
                                ' -1 action that yields a non-empty text wins, and later ones are
                                ' skipped.
                                If TypeOf (a) Is JalneVan.Actions.ExtendedUpdate And Subject.Equals(String.Empty) Then
                                    With CType(a, JalneVan.Actions.ExtendedUpdate)
                                        Try
                                            If .ValueTerm IsNot Nothing Then
                                                .Context = ctx
                                                .ValueTerm.Context = ctx
                                                termResult = .ValueTerm.Evaluate(Nothing)
                                                ' For a list result, the first element that is not
                                                ' Nothing is used. TypeOf Nothing Is Object is
                                                ' False, so null entries are skipped.
                                                If TypeOf termResult Is List(Of Object) Then
                                                    For Each result As Object In CType(termResult, List(Of Object))
                                                        If TypeOf result Is Object Then
                                                            WorkSub = result.ToString
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    WorkSub = termResult.ToString
                                                End If
                                            End If
                                        Catch
                                            ' If evaluation throws, the subject falls back to the
                                            ' caller's EP value.
                                            WorkSub = EP.PropertyValue
                                        End Try
                                        ' Every line-break form becomes a separator. For example,
                                        ' "Invoice" CrLf "Approved" becomes "Invoice - Approved",
                                        ' and a lone Cr or Lf is treated the same way. WorkSub
                                        ' carries over between actions, so an action with no
                                        ' ValueTerm reuses the previous text.
                                        Subject = WorkSub.Replace(ControlChars.CrLf, " - ").Replace(ControlChars.Cr, " - ").Replace(ControlChars.Lf, " - ")
                                    End With
                                End If

                            Case 0
                                If TypeOf (a) Is JalneVan.Actions.ExtendedUpdate Then
                                    With CType(a, JalneVan.Actions.ExtendedUpdate)
                                        Try
                                            If .ValueTerm IsNot Nothing Then
                                                .Context = ctx
                                                .ValueTerm.Context = ctx
                                                termResult = .ValueTerm.Evaluate(Nothing)
                                                If TypeOf termResult Is List(Of Object) Then
                                                    For Each result As Object In CType(termResult, List(Of Object))
                                                        If TypeOf result Is Object Then
                                                            WorkBody = result.ToString
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    WorkBody = termResult.ToString
                                                End If
                                            End If
                                            ' String.Replace swaps every occurrence of the
                                            ' placeholder. After the first Order 0 action, later
                                            ' ones normally find nothing left to replace.
                                            StringToReplace = StringToReplace.Replace("<!--$$EmailBody$$-->", WorkBody.Replace(ControlChars.Lf, ControlChars.CrLf).Replace(ControlChars.CrLf, "<BR>"))
                                            PlainText = PlainText.Replace("<!--$$EmailBody$$-->", WorkBody)
                                        Catch
                                            ' On failure the body falls back to the caller's EP
                                            ' value and still gets the same Lf-to-<BR> handling.
                                            WorkBody = EP.PropertyValue
                                            StringToReplace = StringToReplace.Replace("<!--$$EmailBody$$-->", WorkBody.Replace(ControlChars.Lf, ControlChars.CrLf).Replace(ControlChars.CrLf, "<BR>"))
                                            PlainText = PlainText.Replace("<!--$$EmailBody$$-->", WorkBody)
                                        End Try
                                    End With
                                End If
                        End Select
                    Next
                End If
            Next
        Catch e As Exception
            ' The timestamp string is month, day, four-digit year, then 24-hour time down to
            ' milliseconds, with no separators.
            LogException(FBEnumerations.ErrorCodes.Workflow_Error_RouteStep_EvaluateSubjectAndBodyForEmail, e, e.StackTrace,
                         Date.Now.ToString("MMddyyyyHHmmssfff"))
        End Try
    End Sub

    ''' <summary>
    ''' The flag is flipped before it is tested, so successive calls alternate between the two
    ''' results. Starting from False, the first call returns the class attribute and the second
    ''' returns an empty string.
    ''' </summary>
    Private Function CheckAlternateRow(ByRef ApplyAlternate As Boolean) As String
        ApplyAlternate = Not ApplyAlternate
        If ApplyAlternate Then
            Return " class='alternate'"
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Only the entity properties of the context are filled. Business, Dictionary and RoutePath
    ''' stay unset before the work is handed to the overload that takes a context and a user.
    ''' </summary>
    Public Function StandardStringReplacements(StringToReplace As String, Project As Project, File As File, Document As Document,
                                               Route As Route, RouteStep As RouteStep, RoutedItem As RoutedItem, User As User) As String

        Dim ctx As New RoutingRuleContext With {
                .Project = Project,
                .File = File,
                .Document = Document,
                .Route = Route,
                .RouteStep = RouteStep,
                .RoutedItem = RoutedItem
        }

        Return StandardStringReplacements(StringToReplace, ctx, User)

    End Function

#End Region

End Class
End Namespace
