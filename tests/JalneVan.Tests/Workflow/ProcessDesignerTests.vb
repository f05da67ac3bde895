Imports JalneVan
Imports JalneVan.Actions

''' <summary>
''' The process designer's revisions and publishing, through the business code the
''' designer's host calls, on a copy of the sample archive: a saved diagram is the route's latest
''' revision, which the designer opens; publishing a revision makes the route that the readers of
''' the latest published revision (BaseBusiness routing, FindAction, ChildRoute) route documents on.
''' The folder archive keeps no routes, so the archive below keeps the routes, steps, rules,
''' revisions and routed items saved, numbered as the database numbers them.
''' </summary>
Public Class ProcessDesignerTests

    ''' <summary>
    ''' The sample archive with the workflow rows SQL Server would keep: saved rows are numbered
    ''' and kept, and the collections the routing fills find them by their filter.
    ''' </summary>
    Private Class ProcessArchive
        Inherits JalneVan.Data.DataArchive

        Private ReadOnly Rows As New List(Of Base)
        Private LastID As Long = 100

        Public Sub New(ByVal Dir As String)
            MyBase.New("", Dir)
        End Sub

        Private Function Keep(ByVal Row As Base) As Long
            If Row.ID = 0 Then
                LastID += 1
                Row.ID = LastID
            End If
            Rows.RemoveAll(Function(r) r.GetType() Is Row.GetType() AndAlso r.ID = Row.ID)
            Rows.Add(CType(Row.Clone(), Base))
            Return Row.ID
        End Function

        ''' <summary>
        ''' Copies of the kept rows that match, put in the collection being filled, in Order (their
        ''' IDs where none is given); the data set handed back has no rows, so Populate adds none.
        ''' </summary>
        Private Function Found(Of T As Base)(ByVal Items As BaseCollection, ByVal Match As Func(Of T, Boolean), Optional ByVal Order As Func(Of T, Long) = Nothing) As DataSet
            For Each Row As T In Rows.OfType(Of T)().Where(Match).OrderBy(If(Order, Function(r As T) r.ID))
                Items.Add(Row.Clone())
            Next
            Dim Empty As New DataSet
            Empty.Tables.Add()
            Return Empty
        End Function

        Public Overrides Function SaveObjectItem_Route(ByVal Route As Route) As Long
            Return Keep(Route)
        End Function

        Public Overrides Function SaveObjectItem_RouteStep(ByVal RouteStep As RouteStep) As Long
            Return Keep(RouteStep)
        End Function

        Public Overrides Function SaveObjectItem_ProcessRouteRevision(ByVal ProcessRouteRevision As ProcessRouteRevision) As Long
            Return Keep(ProcessRouteRevision)
        End Function

        Public Overrides Function SaveObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Long
            ' A new item's path is made as it is saved; the route and step the item is on come as
            ' the database's view of routed items gives them.
            If RoutedItem.RoutePathID = 0 Then RoutedItem.RoutePathID = Keep(New RoutePath)
            Dim RS As RouteStep = Rows.OfType(Of RouteStep)().FirstOrDefault(Function(s) s.RouteStepID = RoutedItem.RouteStepID)
            If RS IsNot Nothing Then
                RoutedItem.RouteID = RS.RouteID
                RoutedItem.StepNumber = RS.StepNumber
                RoutedItem.StepName = RS.Name
            End If
            Return Keep(RoutedItem)
        End Function

        Public Overrides Function GetCollection_Routes(ByVal Routes As RouteCollection) As DataSet
            Dim F = Routes.Filter
            Return Found(Of Route)(Routes, Function(r) If(F.RouteID > 0, r.RouteID = F.RouteID, r.ProjectID = F.ProjectID))
        End Function

        Public Overrides Function GetCollection_Routesteps(ByVal RouteSteps As RouteStepCollection) As DataSet
            Dim F = RouteSteps.Filter
            Return Found(Of RouteStep)(RouteSteps, Function(s) If(F.RouteStepID > 0, s.RouteStepID = F.RouteStepID, s.RouteID = F.RouteID), Function(s) s.StepNumber)
        End Function

        Public Overrides Function GetCollection_ProcessRouteRevisions(ByVal ProcessRouteRevisions As ProcessRouteRevisionCollection) As DataSet
            Return Found(Of ProcessRouteRevision)(ProcessRouteRevisions, Function(v) v.RouteID = ProcessRouteRevisions.Filter.RouteID)
        End Function

        Public Overrides Function GetCollection_RoutedItems(ByVal RoutedItems As RoutedItemCollection) As DataSet
            Dim F = RoutedItems.Filter
            Return Found(Of RoutedItem)(RoutedItems, Function(i) (F.RoutedItemID <= 0 OrElse i.RoutedItemID = F.RoutedItemID) AndAlso
                (F.RouteID <= 0 OrElse i.RouteID = F.RouteID) AndAlso (F.Status = -999 OrElse i.Status = F.Status))
        End Function

        Public Overrides Function GetCollection_RoutePaths(ByVal RoutePaths As RoutePathCollection) As DataSet
            Return Found(Of RoutePath)(RoutePaths, Function(p) p.RoutePathID = RoutePaths.Filter.RoutePathID)
        End Function
    End Class

    Private Shared Function Login() As JalneVan.Business.Standard
        Return SampleArchive.Login(New ProcessArchive(SampleArchive.WritableCopy("jvprocess")))
    End Function

    ''' <summary>
    ''' A new process route of the first project in Routes, as the admin tree's New adds it to its
    ''' branch's routes: the project's, or the automation processes (held under the business).
    ''' </summary>
    Private Shared Function NewProcessRoute(ByVal biz As JalneVan.Business.Standard, ByVal Routes As RouteCollection) As Route
        Dim R As New Route With {.Name = "Invoices", .DisplayName = "Invoices", .RouteType = FBEnumerations.RouteType.Process, .ProjectID = biz.Projects(0).ProjectID}
        Routes.Add(R)
        R.Save()
        Return R
    End Function

    <Fact>
    Public Sub SavedDiagramIsTheLatestRevisionAndOpensAgain()
        Dim biz = Login()
        Dim R As Route = NewProcessRoute(biz, biz.Projects(0).Routes)
        Const Diagram As String = "<Root><DesignerItems/><Connections/></Root>"

        Dim Saved As ProcessRouteRevision = R.Revisions.SaveDiagram(Diagram)
        ' Numbered, dated and signed, so GetLatestRevision (which skips 0.0) finds it.
        Assert.Equal("1.0", Saved.FullVersion)
        Assert.Equal(Date.Today, Saved.Created.Date)
        Assert.Equal(biz.LoggedInUser.UserID, Saved.CreatedByUserID)
        Assert.Equal(R.RouteID, Saved.RouteID)
        ' The designer opens the route on its latest revision.
        Assert.Same(Saved, R.Revisions.GetLatestRevision())
        Assert.Equal(Diagram, R.Revisions.GetLatestRevision().Diagram)

        ' Saving again keeps the unpublished revision.
        Assert.Same(Saved, R.Revisions.SaveDiagram(Diagram & " "))
        Assert.Equal(1, R.Revisions.Count)
    End Sub

    <Fact>
    Public Sub PublishingMakesTheRouteDocumentsAreRoutedOn()
        Dim biz = Login()
        ' Held as the Automation branch holds a process: Route.Save attaches its project.
        Dim R As Route = NewProcessRoute(biz, biz.AutomationProcesses)
        Dim First As ProcessRouteRevision = R.Revisions.SaveDiagram("<Root/>")
        Dim Earlier As Route = First.Publish(New Dictionary(Of RouteStep, List(Of Rule)), "Invoices v1.0", False)
        ' Once a revision is published, a save starts the next.
        Dim Revision As ProcessRouteRevision = R.Revisions.SaveDiagram("<Root/>")
        Assert.Equal("2.0", Revision.FullVersion)

        ' Compiled steps with their rules, as the designer's Compile hands them on: the start
        ' (step 0) leads to Approve.
        Dim Start As New RouteStep With {.Name = "Start", .StepNumber = 0}
        Dim Approve As New RouteStep With {.Name = "Approve", .StepNumber = 1, .UserID = 1}
        Dim Move As New Rule With {.Name = "Next"}
        Move.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = 1})
        Dim Published As Route = Revision.Publish(New Dictionary(Of RouteStep, List(Of Rule)) From {{Start, New List(Of Rule) From {Move}}, {Approve, New List(Of Rule)}}, "Invoices v2.0", True)

        Assert.Equal(FBEnumerations.RouteType.PublishedProcess, Published.RouteType)
        Assert.Equal(R.RouteID, Published.ParentRouteID)
        Assert.Equal("Invoices v2.0", Published.Name)
        ' The readers route a document put on the process route to its latest published revision's route.
        Assert.Same(Revision, R.Revisions.GetLatestPublishedRevision())
        Assert.NotEqual(0L, Published.RouteID)
        Assert.Equal(Published.RouteID, R.Revisions.GetLatestPublishedRevision().PublishedRouteID)
        ' The route's steps keep their rules as the routing loop reads them (FBARR_XML).
        Dim RS As RouteStep = Published.RouteSteps.OfType(Of RouteStep)().Single(Function(s) s.StepNumber = 0)
        Assert.Equal(Published.RouteID, RS.RouteID)
        Dim Xml As String = String.Concat(RS.ExtendedProperties.OfType(Of ExtendedProperty)().Where(Function(p) p.PropertyKey = "FBARR_XML").OrderBy(Function(p) p.KeyGroup1).Select(Function(p) p.PropertyValue))
        Dim Rules = CType(FBFunctions.DeserializeFromString(Xml, GetType(List(Of Rule))), List(Of Rule))
        Assert.Equal(1, Assert.IsType(Of MoveToStep)(Rules.Single().Actions(0)).ToStepNumber)
        ' The earlier published revision stays, with its own route, hidden.
        Assert.NotEqual(Earlier.RouteID, Published.RouteID)
        Assert.Equal(Earlier.RouteID, First.PublishedRouteID)
        Assert.True(CType(biz.GetObjectItem(FBEnumerations.ObjectType.Route, Earlier.RouteID), Route).Hidden)

        ' A document put on the process route runs on the published route and stops at Approve
        ' (the folder archive finds a document once its file's documents are read).
        Dim Invoice As File = CType(biz.GetObjectItem(FBEnumerations.ObjectType.File, 1), File)
        Invoice.Documents.Fill()
        Dim Message As String = String.Empty
        Dim Routed As RoutedItem = biz.RouteStart(FBEnumerations.RouteType.Regular, CInt(R.RouteID), FBEnumerations.ObjectType.Document, CInt(Invoice.Documents(0).DocumentID), Message, False, Now)
        Assert.Equal(Approve.RouteStepID, Routed.RouteStepID)
        Assert.Equal(FBEnumerations.RoutedItemStatus.Active, Routed.Status)
    End Sub

    ''' <summary>An exported jump action names its step, which the import looks for among the route's steps.</summary>
    <Fact>
    Public Sub ExportedJumpActionNamesItsStep()
        Dim biz = Login()
        Dim R As Route = NewProcessRoute(biz, biz.Projects(0).Routes)
        Dim Approve As New RouteStep With {.Name = "Approve", .StepNumber = 1, .RouteID = R.RouteID}
        R.RouteSteps.Add(Approve)
        Approve.Save()
        Dim Jump As New JumpRouteStepAction With {.RouteStepID = Approve.RouteStepID, .Context = New RoutingRuleContext With {.Business = biz, .Route = R}}
        Jump.ExportRequest()
        Assert.Equal("Approve", Jump.RouteStepName)
    End Sub

End Class
