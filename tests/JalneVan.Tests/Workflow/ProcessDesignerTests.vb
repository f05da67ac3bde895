Imports JalneVan
Imports JalneVan.Actions

''' <summary>
''' The process designer's revisions and publishing (issue 31), through the business code the
''' designer's host calls, on a copy of the sample archive: a saved diagram is the route's latest
''' revision, which the designer opens; publishing a revision makes the route that the readers of
''' the latest published revision (BaseBusiness routing, FindAction, ChildRoute) route documents on.
''' The folder archive keeps no routes, so its saves return no ID: new rows are numbered here as
''' the database numbers them.
''' </summary>
Public Class ProcessDesignerTests

    Private Shared Function Login() As JalneVan.Business.Standard
        Dim biz As JalneVan.Business.Standard = SampleArchive.Login(SampleArchive.WritableCopy("jvprocess"))
        AddHandler biz.FBEvent_After_Save_Object, AddressOf NumberNewRow
        Return biz
    End Function

    Private Shared m_LastID As Long = 100

    Private Shared Sub NumberNewRow(ByVal Business As JalneVan.Business.BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
        If Obj.ID = 0 Then
            m_LastID += 1
            Obj.ID = m_LastID
        End If
    End Sub

    Private Shared Function NewProcessRoute(ByVal biz As JalneVan.Business.Standard) As Route
        Dim R As New Route With {.Name = "Invoices", .DisplayName = "Invoices", .RouteType = FBEnumerations.RouteType.Process, .ProjectID = biz.Projects(0).ProjectID}
        ' A new route of the project, as the admin tree's New adds it to the project's routes.
        biz.Projects(0).Routes.Add(R)
        R.Save()
        Return R
    End Function

    <Fact>
    Public Sub SavedDiagramIsTheLatestRevisionAndOpensAgain()
        Dim biz = Login()
        Dim R As Route = NewProcessRoute(biz)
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

        ' Saving again keeps the unpublished revision; once it is published a save starts the next.
        Assert.Same(Saved, R.Revisions.SaveDiagram(Diagram & " "))
        Assert.Equal(1, R.Revisions.Count)
        Saved.Publish(New Dictionary(Of RouteStep, List(Of Rule)), "Invoices v1.0", False)
        Dim Next1 As ProcessRouteRevision = R.Revisions.SaveDiagram(Diagram)
        Assert.Equal("2.0", Next1.FullVersion)
        Assert.Same(Next1, R.Revisions.GetLatestRevision())
    End Sub

    <Fact>
    Public Sub PublishingMakesTheRouteDocumentsAreRoutedOn()
        Dim biz = Login()
        Dim R As Route = NewProcessRoute(biz)
        Dim First As ProcessRouteRevision = R.Revisions.SaveDiagram("<Root/>")
        Dim Earlier As Route = First.Publish(New Dictionary(Of RouteStep, List(Of Rule)), "Invoices v1.0", False)
        Dim Revision As ProcessRouteRevision = R.Revisions.SaveDiagram("<Root/>")

        ' A compiled step with its rule, as the designer's Compile hands them on.
        Dim Approve As New RouteStep With {.Name = "Approve", .StepNumber = 1}
        Dim Move As New Rule With {.Name = "Next"}
        Move.Actions.Add(New MoveToStep With {.Order = 1, .ToStepNumber = 2})
        Dim Published As Route = Revision.Publish(New Dictionary(Of RouteStep, List(Of Rule)) From {{Approve, New List(Of Rule) From {Move}}}, "Invoices v2.0", False)

        Assert.Equal(FBEnumerations.RouteType.PublishedProcess, Published.RouteType)
        Assert.Equal(R.RouteID, Published.ParentRouteID)
        Assert.Equal("Invoices v2.0", Published.Name)
        ' The readers route a document put on the process route to its latest published revision's route.
        Assert.Same(Revision, R.Revisions.GetLatestPublishedRevision())
        Assert.NotEqual(0L, Published.RouteID)
        Assert.Equal(Published.RouteID, R.Revisions.GetLatestPublishedRevision().PublishedRouteID)
        ' The route's step keeps its rules as the routing loop reads them (FBARR_XML).
        Dim RS As RouteStep = Published.RouteSteps.OfType(Of RouteStep)().Single()
        Assert.Equal(Published.RouteID, RS.RouteID)
        Dim Xml As String = String.Concat(RS.ExtendedProperties.OfType(Of ExtendedProperty)().Where(Function(p) p.PropertyKey = "FBARR_XML").OrderBy(Function(p) p.KeyGroup1).Select(Function(p) p.PropertyValue))
        Dim Rules = CType(FBFunctions.DeserializeFromString(Xml, GetType(List(Of Rule))), List(Of Rule))
        Assert.Equal(2, Assert.IsType(Of MoveToStep)(Rules.Single().Actions(0)).ToStepNumber)
        ' The earlier published revision stays, with its own route.
        Assert.NotEqual(Earlier.RouteID, Published.RouteID)
        Assert.Equal(Earlier.RouteID, First.PublishedRouteID)
    End Sub

End Class
