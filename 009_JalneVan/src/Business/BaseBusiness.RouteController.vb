' Routes one workflow item through its route. RouteController loads the item's step, route, path,
' project and file or document into the shared RoutingRuleContext and publishes them in its
' dictionary for rule processing. It returns -2 early when the routed file or document is deleted.
' Otherwise it alternates RouteAfter and RouteMainLoop until the context's GoToStepNumber reaches
' -999. Any failure after the route is loaded goes to SendToExceptionStep. That method deactivates
' the item's related routed items on the same path and creates one active exception-step item per
' exception user, using the shared m_DataObject connection and m_LoggedInUser.
Imports Core.DAL
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web

Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable
    Implements ILog

#Region "Routepath code"

    ''' <summary>
    ''' Returns the RoutedItemID of the next item, -2 when the routed file or document is deleted,
    ''' or the exception item's ID when any step throws. A context with no RoutedItem, or whose
    ''' route cannot be loaded, throws the setup error instead.
    ''' </summary>
    Public Function RouteController(ByRef MyContext As RoutingRuleContext, Direction As FBEnumerations.RoutedItemDirection, Comment As String, ToStep As Long, ByRef Message As String) As Long
        Dim retval As Long = 0 'RoutedItemID of next Item
        ' This conversion and the connection opening below sit outside the Try, so a ToStep beyond
        ' the Integer range raises an OverflowException straight to the caller rather than going
        ' to the exception step.
        Dim intToStep As Integer = CInt(ToStep)

        If Not m_DataObject.IsOpen Then
            m_DataObject.OpenConnection()
        End If

        Try
            If MyContext.RoutedItem IsNot Nothing Then
                MyContext.Business = Me
                ' The dictionary is created only when absent, so entries a caller placed there
                ' beforehand survive and the writes below never hit Nothing.
                If MyContext.Dictionary Is Nothing Then
                    MyContext.Dictionary = New Hashtable
                End If

                ' Order matters: the step supplies RouteID and the route supplies ProjectID. If
                ' any of these loads returns Nothing, the next member access throws into the Catch
                ' below.
                MyContext.RouteStep = GetObjectItem(FBEnumerations.ObjectType.RouteStep, MyContext.RoutedItem.RouteStepID)
                MyContext.Route = GetObjectItem(FBEnumerations.ObjectType.Route, MyContext.RouteStep.RouteID)
                ' The steps are filled here because SendToExceptionStep scans Route.RouteSteps by
                ' name to find the exception step.
                MyContext.Route.RouteSteps.Fill()
                MyContext.RoutePath = GetObjectItem(FBEnumerations.ObjectType.RoutePath, MyContext.RoutedItem.RoutePathID)
                MyContext.Project = GetObjectItem(FBEnumerations.ObjectType.Project, MyContext.Route.ProjectID)

                ' The project fields are filled so the date-field loop further down has fields to
                ' iterate.
                MyContext.Project.Fields.Fill()

                Select Case MyContext.RoutedItem.RoutedObjectType
                    Case FBEnumerations.ObjectType.File
                        MyContext.File = GetObjectItem(FBEnumerations.ObjectType.File, MyContext.RoutedItem.RoutedObjectID)
                    Case FBEnumerations.ObjectType.Document
                        ' A document item with RoutedObjectID 0 uses a Document already on the
                        ' context, or fetches one with ID -100 when the context has none.
                        If MyContext.RoutedItem.RoutedObjectID = 0 Then
                            If MyContext.Document Is Nothing Then
                                MyContext.Document = GetObjectItem(FBEnumerations.ObjectType.Document, -100)
                            End If
                            If MyContext.Document.ID = 0 And MyContext.Document.Status = FBEnumerations.DocumentStatus.Deleted Then
                            ElseIf MyContext.Document.FileID = 0 Then
                                MyContext.File = GetObjectItem(FBEnumerations.ObjectType.File, -100)
                            End If

                        Else
                            MyContext.Document = GetObjectItem(FBEnumerations.ObjectType.Document, MyContext.RoutedItem.RoutedObjectID)
                            ' A file is loaded only for a saved document that is not queued for or
                            ' failed in indexing, that has a file, and whose parent route type is
                            ' not AutoIndex. For example, a Queued document keeps File as Nothing.
                            If MyContext.Document.ID > 0 AndAlso MyContext.Document.Status <> FBEnumerations.DocumentStatus.Indexing_Queued _
                                   AndAlso MyContext.Document.Status <> FBEnumerations.DocumentStatus.Indexing_TemplateMatchError _
                                   AndAlso MyContext.Route IsNot Nothing _
                                   AndAlso MyContext.Route.ParentRouteType <> FBEnumerations.RouteType.AutoIndex _
                                   AndAlso MyContext.Document.FileID > 0 Then
                                MyContext.File = GetObjectItem(FBEnumerations.ObjectType.File, MyContext.Document.FileID)

                                For Each Fld As Field In MyContext.Project.Fields
                                    ' Only date fields with a non-empty value are passed back
                                    ' through the File.Field setter.
                                    If Fld.Type = FBEnumerations.FieldType.DateField AndAlso Not String.IsNullOrEmpty(MyContext.File.Field(Fld.Number)) Then
                                        MyContext.File.Field(Fld.Number) = MyContext.File.Field(Fld.Number)
                                    End If
                                Next
                            End If
                        End If
                End Select

                ' add objects to the workflow dictionary so that
                ' when Run Rules is processed - they are available. 
                With MyContext
                    .Dictionary("Business") = Me
                    .Dictionary("File") = MyContext.File
                    .Dictionary("Document") = MyContext.Document
                    .Dictionary("Project") = MyContext.Project
                    .Dictionary("Route") = MyContext.Route
                    .Dictionary("RouteStep") = MyContext.RouteStep
                    .Dictionary("RoutePath") = MyContext.RoutePath
                    ' The requested step seeds GoToStepNumber, which the routing loop below reads
                    ' and updates.
                    .GoToStepNumber = CInt(ToStep)
                    .Dictionary("RoutedItem") = MyContext.RoutedItem

                    ' The file and document are attached to their parent collections only when a
                    ' file was loaded.
                    If MyContext.File IsNot Nothing Then
                        MyContext.Project.Files.Add(MyContext.File, True)
                        MyContext.File.Documents.Add(MyContext.Document, True)
                    End If


                End With
            Else
                Throw New Exception("RoutedItem is Nothing")
            End If
            ' A deleted file or saved document ends routing before any step runs. GoToStepNumber
            ' is set to -999 and -2 is returned. A deleted document with ID 0 falls through to the
            ' loop.
            Select Case MyContext.RoutedItem.RoutedObjectType
                Case FBEnumerations.ObjectType.File
                    If MyContext.File IsNot Nothing Then
                        If MyContext.File.Status = FBEnumerations.FileStatus.Deleted Then
                            If m_DataObject.IsOpen Then
                                m_DataObject.CloseConnection()
                            End If

                            MyContext.GoToStepNumber = -999

                            Return -2

                        End If
                    End If
                Case FBEnumerations.ObjectType.Document
                    If MyContext.Document.Status = FBEnumerations.DocumentStatus.Deleted Then
                        If MyContext.Document.ID <> 0 Then
                            If m_DataObject.IsOpen Then
                                m_DataObject.CloseConnection()
                            End If

                            MyContext.GoToStepNumber = -999

                            Return -2

                        End If
                    End If
            End Select

        Catch ex As Exception
            ' Any setup error sends the item to the exception step, and that item's ID is
            ' returned. Without a RoutedItem or its Route there is no exception step to send it
            ' to, so the error itself is thrown to the caller.
            If MyContext.RoutedItem Is Nothing OrElse MyContext.Route Is Nothing Then Throw
            retval = SendToExceptionStep(MyContext, ex)
            Return retval

        End Try

        Try
            ' The loop ends only when RouteMainLoop leaves GoToStepNumber at -999. An exception
            ' from either call ends it through the Catch below, which returns the exception item's
            ' ID.
            While intToStep <> -999
                ' With ToStep 0, RouteMainLoop first runs without a target step. Later passes use
                ' whatever step the previous pass left in GoToStepNumber.
                If intToStep = 0 Then
                    retval = RouteAfter(MyContext, Direction, Comment, Nothing, Message)

                    ' A missing StopStep key compares as not equal to 1, so the normal path runs.
                    ' When it is 1, the flag is cleared so it acts once, and the main loop resumes
                    ' at GoToStepNumber.
                    If Not MyContext.Dictionary("StopStep") = 1 Then
                        retval = RouteMainLoop(MyContext, Direction, Comment, Nothing, Message)
                        intToStep = MyContext.GoToStepNumber
                    Else
                        MyContext.Dictionary("StopStep") = 0
                        intToStep = MyContext.GoToStepNumber
                        retval = RouteMainLoop(MyContext, Direction, Comment, intToStep, Message)
                        intToStep = MyContext.GoToStepNumber
                    End If
                Else
                    ' For a non-zero step, the main loop targets GoToStepNumber as RouteAfter left
                    ' it rather than the original ToStep.
                    retval = RouteAfter(MyContext, Direction, Comment, Nothing, Message)
                    If Not MyContext.Dictionary("StopStep") = 1 Then
                        retval = RouteMainLoop(MyContext, Direction, Comment, MyContext.GoToStepNumber, Message)
                        intToStep = MyContext.GoToStepNumber
                    Else
                        MyContext.Dictionary("StopStep") = 0
                        intToStep = MyContext.GoToStepNumber
                        retval = RouteMainLoop(MyContext, Direction, Comment, intToStep, Message)
                        intToStep = MyContext.GoToStepNumber
                    End If

                End If
            End While

        Catch ex As Exception
            retval = SendToExceptionStep(MyContext, ex)
        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Returns the RoutedItemID of the last exception item created. It returns -1 when no exception
    ''' users are found, for instance when the parent route has ExceptionStepUserID 0.
    ''' </summary>
    Public Function SendToExceptionStep(MyContext As RoutingRuleContext, ex As Exception) As Long
        'Get the Exception Step User
        Dim parentRoute As Route = GetObjectItem(FBEnumerations.ObjectType.Route, MyContext.Route.ParentRouteID)
        Dim userList As New List(Of Long)

        ' A non-group setting names one user directly. A group setting expands to every member's
        ' UserID.
        If parentRoute IsNot Nothing AndAlso parentRoute.ExceptionStepUserID <> 0 AndAlso Not parentRoute.IsExceptionGroup Then
            userList.Add(parentRoute.ExceptionStepUserID)
        ElseIf parentRoute IsNot Nothing AndAlso parentRoute.ExceptionStepUserID <> 0 AndAlso parentRoute.IsExceptionGroup Then
            Dim exceptionUserID As Long = -1
            Dim exceptionGroup As Group = GetObjectItem(FBEnumerations.ObjectType.Group, parentRoute.ExceptionStepUserID)
            exceptionGroup.Users.Fill()
            userList = (From u As User In exceptionGroup.Users Select u.UserID).ToList()
        End If

        Dim rID As Long = -1

        Dim siblingRoutedItemID As Long = 0
        Dim groupOriginatorRoutedItemID As Long = 0
        ' All routed items on the item's path are loaded so the ones belonging to this item can be
        ' deactivated.
        Dim ris As New RoutedItemCollection
        ' - For sibling item   
        ris.Filter.RoutePathID = MyContext.RoutedItem.RoutePathID
        GetCollection(ris)

        Dim copiedRoutedItem As RoutedItem = Nothing
        For Each routedItems As RoutedItem In ris
            ' With a StreamGUID, only items sharing that GUID are deactivated. Without one, every
            ' item on the path is. The highest-ID deactivated item is kept for the comment text;
            ' for example, with matching items 10 and 12, item 12 is kept.
            If Not String.IsNullOrWhiteSpace(MyContext.RoutedItem.StreamGUID) Then
                If Not String.IsNullOrWhiteSpace(routedItems.StreamGUID) AndAlso routedItems.StreamGUID = MyContext.RoutedItem.StreamGUID Then
                    routedItems.Status = FBEnumerations.RoutedItemStatus.Inactive
                    routedItems.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
                    If copiedRoutedItem Is Nothing OrElse routedItems.RoutedItemID > copiedRoutedItem.RoutedItemID Then
                        copiedRoutedItem = routedItems
                    End If
                End If
            Else
                routedItems.Status = FBEnumerations.RoutedItemStatus.Inactive
                routedItems.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Edit
                If copiedRoutedItem Is Nothing OrElse routedItems.RoutedItemID > copiedRoutedItem.RoutedItemID Then
                    copiedRoutedItem = routedItems
                End If
            End If

        Next
        ' Sync persists the Inactive status set on the items flagged Edit above.
        ris.Sync()

        ' Distinct gives a user listed twice a single exception item.
        For Each userID As Long In userList.ToList().Distinct()
            Dim byUserText As String = ""
            If copiedRoutedItem IsNot Nothing Then
                Dim lastStep As RouteStep = GetObjectItem(FBEnumerations.ObjectType.RouteStep, copiedRoutedItem.RouteStepID)
                ' Empty user names print as System, for example "Step[Review] User[System]
                ' ByUser[System]".
                byUserText = String.Format("Step[{0}] User[{1}] ByUser[{2}]", lastStep.Name, IIf(copiedRoutedItem.UserName <> "", copiedRoutedItem.UserName, "System"), IIf(copiedRoutedItem.ByUserName <> "", copiedRoutedItem.ByUserName, "System"))
            End If

            Dim exceptionRoutedItem As New RoutedItem
            WireObject(exceptionRoutedItem)
            exceptionRoutedItem.RoutedItemID = 0
            exceptionRoutedItem.RoutedObjectID = MyContext.RoutedItem.RoutedObjectID
            exceptionRoutedItem.UserID = userID
            exceptionRoutedItem.ByUserID = m_LoggedInUser.UserID
            exceptionRoutedItem.Comment = ex.Message & Environment.NewLine & byUserText
            exceptionRoutedItem.Status = FBEnumerations.RoutedItemStatus.Active
            ' The first step named exactly "Exception Step" is used. If no step has that name,
            ' RouteStepID keeps its default.
            For Each stepItem As RouteStep In MyContext.Route.RouteSteps
                If stepItem.Name = "Exception Step" Then
                    exceptionRoutedItem.RouteStepID = stepItem.RouteStepID
                    Exit For
                End If
            Next
            exceptionRoutedItem.RoutePathID = MyContext.RoutePath.RoutePathID
            exceptionRoutedItem.CallingRoutedItemID = MyContext.RoutedItem.RoutedItemID
            exceptionRoutedItem.SiblingRoutedItemID = siblingRoutedItemID
            exceptionRoutedItem.ParentRoutedItemID = 0
            exceptionRoutedItem.OriginatorID = MyContext.RoutedItem.OriginatorID
            exceptionRoutedItem.StartDate = Now
            exceptionRoutedItem.RouteWait = FBEnumerations.RouteWaitState.Wait
            exceptionRoutedItem.Direction = FBEnumerations.RoutedItemDirection.Forward
            exceptionRoutedItem.ProcessDate = CDate("1990/01/01")
            exceptionRoutedItem.RoutedObjectType = MyContext.RoutedItem.RoutedObjectType
            ' Each exception item's stream is the original GUID with "#Exception" appended, so
            ' "abc" becomes "abc#Exception".
            exceptionRoutedItem.StreamGUID = MyContext.RoutedItem.StreamGUID & "#Exception"
            SaveObjectItem(exceptionRoutedItem)
            ' Items assigned to user -999 are saved but get no email.
            If exceptionRoutedItem.UserID <> -999 Then
                SendRouteEmail(exceptionRoutedItem)
            End If

            ' For a group, the first saved item becomes its own sibling and its ID links later
            ' items. For example, with users 5 and 7, item 100 has sibling 100 and is saved twice,
            ' and item 101 has sibling 100.
            If parentRoute.IsExceptionGroup Then
                groupOriginatorRoutedItemID = exceptionRoutedItem.RoutedItemID
                If exceptionRoutedItem.SiblingRoutedItemID = 0 Then
                    exceptionRoutedItem.SiblingRoutedItemID = exceptionRoutedItem.RoutedItemID
                    SaveObjectItem(exceptionRoutedItem)
                End If
                If siblingRoutedItemID = 0 Then
                    siblingRoutedItemID = groupOriginatorRoutedItemID
                End If
            End If
            ' rID is overwritten on each pass, so only the last user's item ID is returned.
            rID = exceptionRoutedItem.RoutedItemID

        Next

        Return rID
    End Function
#End Region

End Class
End Namespace
