Imports JalneVan

''' <summary>
''' Routing a file on a three-step Regular route: RouteNext to a step assigned to a user
''' leaves an active item for that user at that step. The folder archive keeps no routes, so the
''' route, its steps and path, and the items routed are held in memory by the archive below.
''' </summary>
Public Class RoutingTests

    ''' <summary>The sample archive, with one route of three steps and the items routed on it.</summary>
    Private Class RouteArchive
        Inherits JalneVan.Data.DataArchive

        ''' <summary>
        ''' GetCollection_Routes returns this one route when the filter asks for route 7 or for
        ''' project 1. Because the two tests are joined with OrElse, a filter for another route ID
        ''' in project 1 still gets it.
        ''' </summary>
        Public ReadOnly Route As New Route With {.RouteID = 7, .ProjectID = 1, .Name = "Invoices", .RouteType = FBEnumerations.RouteType.Regular}
        ''' <summary>
        ''' Filled by the constructor with three steps. GetCollection_Routesteps reads this list, so
        ''' there are no steps beyond these.
        ''' </summary>
        Public ReadOnly Steps As New List(Of RouteStep)
        ''' <summary>
        ''' The only path the archive knows. Every item in these tests names RoutePathID 5, and any
        ''' other ID finds nothing.
        ''' </summary>
        Public ReadOnly FilePath As New RoutePath With {.RoutePathID = 5}
        ''' <summary>
        ''' Holds both the items a test seeds and the new items the routing saves. The assertions
        ''' read this list to see where routing left an item.
        ''' </summary>
        Public ReadOnly Items As New List(Of RoutedItem)

        Public Sub New(ByVal Dir As String)
            MyBase.New("", Dir)
            ' Each step has a user of its own (11, 12, 13), none the router's or originator's (1).
            For n As Integer = 1 To 3
                ' Step n gets RouteStepID 70+n and UserID 10+n. For example, step 3 is RouteStepID
                ' 73 with user 13, the ID and user the first test expects after routing.
                Steps.Add(New RouteStep With {.RouteStepID = 70 + n, .RouteID = 7, .StepNumber = n, .Name = "Step " & n, .UserID = 10 + n})
            Next
        End Sub

        Public Overrides Function GetCollection_Routes(ByVal Routes As RouteCollection) As DataSet
            Dim Found As New RouteCollection
            ' The same Route object goes into every result. Any change the business code makes to
            ' it is seen by the later calls.
            If Routes.Filter.RouteID = Route.RouteID OrElse Routes.Filter.ProjectID = Route.ProjectID Then Found.Add(Route)
            Return Found.Dataset
        End Function

        Public Overrides Function GetCollection_Routesteps(ByVal RouteSteps As RouteStepCollection) As DataSet
            Dim Found As New RouteStepCollection
            For Each s As RouteStep In Steps
                ' A positive step ID picks only that step, even when the route would match. With
                ' no ID (0 or less), all steps of the filtered route come back. For example,
                ' {RouteStepID 0, RouteID 7} gives 71, 72 and 73.
                If s.RouteStepID = RouteSteps.Filter.RouteStepID OrElse (RouteSteps.Filter.RouteStepID <= 0 AndAlso s.RouteID = RouteSteps.Filter.RouteID) Then Found.Add(s)
            Next
            Return Found.Dataset
        End Function

        Public Overrides Function GetCollection_RoutePaths(ByVal RoutePaths As RoutePathCollection) As DataSet
            Dim Found As New RoutePathCollection
            If RoutePaths.Filter.RoutePathID = FilePath.RoutePathID Then Found.Add(FilePath)
            Return Found.Dataset
        End Function

        Public Overrides Function GetCollection_RoutedItems(ByVal RoutedItems As RoutedItemCollection) As DataSet
            Dim Found As New RoutedItemCollection
            For Each i As RoutedItem In Items
                ' Only the item ID is filtered on. A filter without an ID returns every held item,
                ' whatever its route, step or status.
                If RoutedItems.Filter.RoutedItemID <= 0 OrElse i.RoutedItemID = RoutedItems.Filter.RoutedItemID Then Found.Add(i)
            Next
            Return Found.Dataset
        End Function

        Public Overrides Function SaveObjectItem_RoutedItem(ByVal RoutedItem As RoutedItem) As Long
            ' New items (ID 0) are numbered 100 plus the count before adding. With item 90 seeded,
            ' the first new item gets 101 and the next 102. An item that already has an ID is not
            ' added again; its ID is returned as it is.
            If RoutedItem.RoutedItemID = 0 Then
                RoutedItem.RoutedItemID = 100 + Items.Count
                Items.Add(RoutedItem)
            End If
            Return RoutedItem.RoutedItemID
        End Function
    End Class

    <Fact>
    Public Sub RoutingToAUsersStepLeavesTheItemWithThatUser()
        Dim Dir As String = SampleArchive.WritableCopy("jvroute")

        Dim Data As New RouteArchive(Dir)
        Dim Biz = SampleArchive.Login(Data)
        ' The item starts on RouteStepID 71 (step 1), held by user 1. User 1 is none of the steps'
        ' own users, so a user of 11 to 13 can only come from the routing.
        Dim Item As New RoutedItem With {.RoutedItemID = 90, .RoutedObjectID = 3, .RoutedObjectType = FBEnumerations.ObjectType.File,
            .UserID = 1, .ByUserID = 1, .RouteStepID = 71, .RoutePathID = 5, .Status = FBEnumerations.RoutedItemStatus.Active}
        Data.Items.Add(Item)

        Dim Message As String = String.Empty
        ' The item is routed forward with a comment and the number 3. The test expects it to land
        ' on step 3, RouteStepID 73.
        Biz.RouteNext(Item, FBEnumerations.RoutedItemDirection.Forward, "to step 3", 3, Message)

        ' Exactly one held item may be at 73. User 13 is step 3's own user, so the check shows the
        ' item was handed to that step's user.
        Dim Routed As RoutedItem = Assert.Single(Data.Items.Where(Function(i) i.RouteStepID = 73))
        Assert.Equal(13L, Routed.UserID)
        Assert.Equal(FBEnumerations.RoutedItemStatus.Active, Routed.Status)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub RestartingTheFirstBranchOfASplitLeavesNoPendingFlagForTheJoin()
        Dim Dir As String = SampleArchive.WritableCopy("jvsplit")

        Dim Data As New RouteArchive(Dir)
        Dim Biz = SampleArchive.Login(Data)
        ' The first of the split's two branches (steps 2 and 3) failed and is started again.
        Dim Item As New RoutedItem With {.RoutedItemID = 90, .RoutedObjectID = 3, .RoutedObjectType = FBEnumerations.ObjectType.File,
            .UserID = 1, .ByUserID = 1, .RouteStepID = 71, .RoutePathID = 5, .Status = FBEnumerations.RoutedItemStatus.Active, .StreamGUID = "S:g1:0#Exception"}
        Data.Items.Add(Item)
        Biz.WireObject(Item)
        Dim FilePath As RoutePath = CType(Biz.GetObjectItem(FBEnumerations.ObjectType.RoutePath, 5), RoutePath)
        Dim RoutedFile As File = CType(Biz.GetObjectItem(FBEnumerations.ObjectType.File, 3), File)
        ' Reading the file's documents gives Documents(0), which the split's context needs as its
        ' Document.
        RoutedFile.Documents.Fill()
        Dim Split As New Actions.SplitAction With {.Code = "S", .SelectedRole = FBEnumerations.SplitStencilRole.Split, .ChildStepNumbers = New List(Of Integer) From {2, 3},
            .Context = New RoutingRuleContext With {.Business = Biz, .Project = New Project, .Route = Data.Route, .RoutePath = FilePath, .RoutedItem = Item,
            .Document = CType(RoutedFile.Documents(0), Document)}}

        ' Execute must report Normal rather than stopping the rules.
        Assert.Equal(FBEnumerations.RoutingRuleResult.Normal, Split.Execute())

        ' Exactly one item on RouteStepID 72 (step 2), the first of the split's child steps.
        Assert.Single(Data.Items.Where(Function(i) i.RouteStepID = 72))
        ' A Join waits for as long as the split's pending flag stays on the route path.
        Assert.Null(FilePath.ExtendedProperties.FindExtendedProperty("SPendingBranchesOrStreams"))
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub CancellingARoutedItemReportsSuccess()
        Dim Dir As String = SampleArchive.WritableCopy("jvcancel")

        Dim Data As New RouteArchive(Dir)
        Dim Biz = SampleArchive.Login(Data)
        Dim Item As New RoutedItem With {.RoutedItemID = 90, .RoutedObjectID = 3, .RoutedObjectType = FBEnumerations.ObjectType.File,
            .UserID = 1, .ByUserID = 1, .RouteID = 7, .RouteStepID = 72, .RoutePathID = 5, .Status = FBEnumerations.RoutedItemStatus.Active}
        Data.Items.Add(Item)
        Biz.WireObject(Item)

        ' Cancel must report success and leave the item's status Inactive.
        Assert.True(Item.Cancel())
        Assert.Equal(FBEnumerations.RoutedItemStatus.Inactive, Item.Status)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub RoutingAContextWithNoRoutedItemReportsThatError()
        Dim Dir As String = SampleArchive.WritableCopy("jvnoitem")

        Dim Biz = SampleArchive.Login(New RouteArchive(Dir))
        Dim Message As String = String.Empty
        ' Record.Exception catches what the call throws instead of failing the test. An empty
        ' context has no RoutedItem, so the routing must refuse it with that message.
        Dim Failure As Exception = Xunit.Record.Exception(Sub() Biz.RouteController(New RoutingRuleContext, FBEnumerations.RoutedItemDirection.Forward, "", 0, Message))

        Assert.Equal("RoutedItem is Nothing", Failure.Message)
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub ReportParmWithoutOptionsAfterOneWithOptionsLoads()
        Dim t As New DataTable()
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("FieldOptions", GetType(String))
        t.Rows.Add("Status", "Open,Closed")
        t.Rows.Add("Amount", DBNull.Value)
        Dim ds As New DataSet()
        ds.Tables.Add(t)

        Dim Parms As New ReportParmCollection
        ' Populate returns the number of rows read: 2 here.
        Assert.Equal(2L, Parms.Populate(ds))
        Assert.Equal(2, Parms(0).FieldOptions.Count)
        ' The DBNull row comes after a row with two options. It must load with an empty list, not
        ' carry over "Open,Closed".
        Assert.Empty(Parms(1).FieldOptions)
    End Sub

    <Fact>
    Public Sub RedTextStaysBlackWhenMadeBitonal()
        ' An 8 by 2 image: columns 0 to 3 are filled red and columns 4 to 7 stay white. Pixel
        ' (1,1) falls in the red half and (6,1) in the white half.
        Using Source As New System.Drawing.Bitmap(8, 2, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Source.SetResolution(200, 200)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Source)
                g.Clear(System.Drawing.Color.White)
                g.FillRectangle(System.Drawing.Brushes.Red, 0, 0, 4, 2)
            End Using
            Using Bitonal As System.Drawing.Bitmap = Rendition.ConvertToBitonal(Source)
                Assert.Equal(System.Drawing.Color.Black.ToArgb(), Bitonal.GetPixel(1, 1).ToArgb())
                Assert.Equal(System.Drawing.Color.White.ToArgb(), Bitonal.GetPixel(6, 1).ToArgb())
            End Using
        End Using
    End Sub

End Class
