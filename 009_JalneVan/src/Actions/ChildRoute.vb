Imports DiagramDesigner.Resources
Imports JalneVan.Business
Imports System.ComponentModel

Namespace Actions
''' <summary>
''' Sends the routed document into a chosen child process. On enter it starts the child; on leave it
''' copies the child's path comment back. Export and import match the route by name.
''' </summary>
Public Class ChildRoute
    Inherits Action
    Implements IARR_ExportImport

    ' Make sure that any properties that are saved as part of the object have a simple NotifyPropertyChange
    ' after the value changes.  This is so that if the object is retrieved outside the graph control it is 
    ' marked as dirty.  After saving the object from outside the Graph you should manually call GraphControl.MarkItemAsDirty.
    ' Anytime a user action in the Graph control changes a property this dirty state is set for you.
    Private m_IsDirty As Long
    Public Property IsDirty() As Long
        Get
            Return m_IsDirty
        End Get
        Set(ByVal Value As Long)
            m_IsDirty = Value
        End Set
    End Property

    Private m_RouteID As Long
    Public Property RouteID() As Long
        Get
            Return m_RouteID
        End Get
        Set(ByVal Value As Long)
            m_RouteID = Value
        End Set
    End Property

    Private m_RouteName As String
    Public Property RouteName() As String
        Get
            Return m_RouteName
        End Get
        Set(ByVal Value As String)
            m_RouteName = Value
        End Set
    End Property

    Private m_RouteWait As Boolean
    Public Property RouteWait() As Boolean
        Get
            Return m_RouteWait
        End Get
        Set(ByVal Value As Boolean)
            m_RouteWait = Value
        End Set
    End Property

    Private m_TitleText As Long
    Public Property TitleText() As Long
        Get
            Return m_TitleText
        End Get
        Set(ByVal Value As Long)
            m_TitleText = Value
        End Set
    End Property

    ''' <summary>
    ''' If nothing is selected, the stored RouteID keeps its earlier value. Validate fails only
    ''' while that value is still 0.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(Me.ShortDescription)
        Dim SaveUC As ChildRouteUC = UC
        If SaveUC.cboRoutes.SelectedIndex = -1 Then
            ' The users can save without a route selected - won't be able to execute though.
        Else
            ' SelectedValue is the Integer dictionary key, widened here to Long.
            m_RouteID = SaveUC.cboRoutes.SelectedValue
        End If
        m_RouteWait = SaveUC.chkWaitComplete.Checked()
        ' IsDirty is a Long, so assigning True stores -1 under VB conversion.
        Me.IsDirty = True
        'No need to setup the collection here
        Return True
    End Function

    ''' <summary>
    ''' Lists process routes plus their visible published routes. Selects the entry matching the
    ''' stored RouteID, or nothing if none matches.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(Me.ShortDescription)
        Dim UC As New ChildRouteUC()
        UC.txtDescription.Text = LongDescription

        ' Setup the Route control
        Dim Proj As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, Context.Project.ID)
        Proj.Routes.Filter.Type = FBEnumerations.RouteType.Process
        Proj.Routes.Fill()

        Dim resDict As New Dictionary(Of Integer, String)

        For Each Rt As Route In Proj.Routes
            ' Dictionary.Add throws ArgumentException if any route ID appears twice in this list.
            resDict.Add(CInt(Rt.RouteID), Rt.DisplayName)

            Rt.Revisions.Filter.LoadDiagram = False
            Rt.Revisions.Fill()
            Dim UnPublishedRevCount As Integer = 0
            For Each ProcRtRev As ProcessRouteRevision In Rt.Revisions
                If ProcRtRev.PublishedRouteID <> 0 Then
                    ' Check to see if the child route is hidden.
                    Dim PubRt As Route = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, ProcRtRev.PublishedRouteID)
                    ' Published routes get a "---" prefix so they show under their process route.
                    ' Hidden published routes are left out.
                    If Not PubRt.Hidden Then resDict.Add(CInt(PubRt.RouteID), "---" + PubRt.DisplayName)

                Else
                    If Not ProcRtRev.Published Then UnPublishedRevCount += 1
                End If
            Next

            ' Drops a process route when every revision is unpublished with no published route. A
            ' route with zero revisions also matches (0 = 0) and is dropped.
            If UnPublishedRevCount = Rt.Revisions.Count Then
                resDict.Remove(CInt(Rt.RouteID))
            End If

        Next

        ' With an empty list no data source is bound. The selection stays at -1, so DataValidate
        ' rejects the save.
        If resDict.Count > 0 Then

            ' BindingSource over a dictionary yields KeyValuePair items, hence "Value" for display
            ' and "Key" for the value.
            UC.cboRoutes.DisplayMember = "Value"
            UC.cboRoutes.ValueMember = "Key"
            Dim bs As New BindingSource(resDict, Nothing)
            UC.cboRoutes.DataSource = bs


            ' Must select routes. Don't allow them to save without a Route selected.
            For X As Integer = 0 To UC.cboRoutes.Items.Count - 1
                ' Steps through each item until one matches the stored RouteID. A new action has
                ' RouteID 0, which matches nothing and ends with no selection.
                UC.cboRoutes.SelectedIndex = X
                If UC.cboRoutes.SelectedValue = m_RouteID Then
                    Exit For
                ElseIf X = UC.cboRoutes.Items.Count - 1 Then
                    UC.cboRoutes.SelectedIndex = -1
                End If
            Next
        End If
        UC.chkWaitComplete.Checked = RouteWait

        Return UC
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(Me.ShortDescription)

        ' There must be a RoutedItem to send to a child route
        If Context.RoutedItem Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 + "-" + My.Resources.Routing_Rules_String27 + ": " + My.Resources.Routing_Rules_String19)
        End If

        ' set the current item status to waiting on a child route.
        If RouteWait Then
            ' The parent is marked as waiting before the child item exists. Save runs whether or
            ' not RouteWait is set.
            Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.WaitingOnChildRoute
        End If
        Context.RoutedItem.Save()

        ' Get the Process route
        Dim RT As Route = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, m_RouteID)

        ' Now get the published route
        Dim RtPub As Route = Nothing
        ' The list can hold both process routes and their published routes. A process route
        ' resolves to its latest published revision; any other route type is used directly.
        If RT.RouteType = FBEnumerations.RouteType.Process Then
            RT.Revisions.Filter.LoadDiagram = False
            RT.Revisions.Fill()
            RtPub = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, RT.Revisions.GetLatestPublishedRevision().PublishedRouteID)
        Else
            RtPub = RT
        End If


        ' Filter steps showing hidden steps as well
        RtPub.RouteSteps.Filter.ShowHiddenSteps = True
        ' Hidden steps are included and sorted by StepNumber. Index 0 is then the lowest-numbered
        ' step, where the child item starts.
        RtPub.RouteSteps.Fill()
        ' Now sort the steps based on step number
        RtPub.RouteSteps.Sort("StepNumber")

        ' Enter-step starts the child and leave-step copies the comment back. Any other run-when
        ' value, or a route with no steps, does nothing and still returns Normal.
        If Context.ExecutingRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly AndAlso RtPub.RouteSteps.Count > 0 Then


            ' Get initial UserID for starting step.
            Dim FirstStepUser As Long = RtPub.RouteSteps(0).UserID
            If RtPub.RouteSteps(0).StepNumber = 0 Then
                ' If the first step is the start step, we want to send it to the PO if the first step userID is a place holder for PO.
                ' For all other step types, the FB java framework will resolve the placeholders.
                If FirstStepUser = -2 Then FirstStepUser = Context.RoutedItem.OriginatorID
            ElseIf (FirstStepUser = -3) And (Not Context.Document Is Nothing) Then
                ' If the first step is not the start step, we want to send to the Doc Filer or WF Initiator if ther is no Filer.
                FirstStepUser = Context.Document.UserFiled
                If FirstStepUser = 0 Then FirstStepUser = Context.RoutedItem.UserID
            End If

            ' Build a routed item , again masked as the Calling Parent and then route it.
            Dim NextRI As New RoutedItem()
            NextRI.RoutedObjectID = Context.Document.ID
            NextRI.RoutedObjectType = FBEnumerations.ObjectType.Document
            NextRI.UserID = Nothing
            NextRI.ByUserID = FirstStepUser
            NextRI.DueDate = DateTime.Parse("1990/01/01")
            NextRI.Comment = Context.RoutedItem.Comment
            NextRI.Status = FBEnumerations.RoutedItemStatus.Active
            NextRI.Completed = DateTime.Parse("1990/01/01")
            NextRI.RouteStepID = RtPub.RouteSteps(0).RouteStepID
            ' Records the current routed item as the caller of the new one.
            NextRI.CallingRoutedItemID = Context.RoutedItem.ID
            NextRI.SiblingRoutedItemID = 0
            NextRI.ParentRoutedItemID = Nothing
            NextRI.OriginatorID = Context.RoutedItem.OriginatorID  ' Set the OriginatorID to the original creator
            NextRI.StartDate = Now
            NextRI.RouteWait = FBEnumerations.RouteWaitState.Wait
            NextRI.Direction = FBEnumerations.RoutedItemDirection.Forward
            NextRI.ProcessDate = DateTime.Parse("1990/01/01")

            ' Cascade the Stream GUID
            NextRI.StreamGUID = Context.RoutedItem.StreamGUID

            Context.Business.WireObject(NextRI)
            Try
                NextRI.Save() ' Save it

                ' Reloaded by its saved ID. The RoutePathID stored below is read from this
                ' reloaded copy.
                NextRI = Context.Business.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, NextRI.RoutedItemID)

                If RouteWait Then
                    Dim EProp As ExtendedProperty = Context.Document.ExtendedProperties.AddNew
                    ' The key carries the parent's RoutePathID, so the leave-step run on the same
                    ' path finds this exact entry.
                    EProp.PropertyKey = "CHILD_ROUTEPATH_ID_FOR_PARENT-" & Context.RoutePath.RoutePathID
                    EProp.PropertyValue = NextRI.RoutePathID
                    EProp.Save()

                End If
            Catch ex As Exception
                Throw
            End Try
            Try
                ' Runs only once the save block above has completed, because its exception is
                ' passed on.
                Context.Business.RouteNext(NextRI, FBEnumerations.RoutedItemDirection.Forward, NextRI.Comment, 0, "")
            Catch ex As Exception
                Throw
            End Try

        ElseIf Context.ExecutingRule.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly Then
            Try
                If RouteWait Then

                    ' Looks up the key written on enter for this same parent path.
                    Context.Document.ExtendedProperties.Filter.PropertyKey = "CHILD_ROUTEPATH_ID_FOR_PARENT-" & Context.RoutePath.RoutePathID
                    Context.Document.ExtendedProperties.Fill()
                    ' Only the first property returned is used. Its key is checked again below.
                    Dim EP As ExtendedProperty = Context.Document.ExtendedProperties(0)

                    If EP Is Nothing = False Then
                        If EP.PropertyKey.Equals("CHILD_ROUTEPATH_ID_FOR_PARENT-" & Context.RoutePath.RoutePathID) Then
                            ' Convert.ToInt32 throws on a non-numeric value. The outer Catch then
                            ' skips the copy.
                            Dim ChildPathID As Integer = Convert.ToInt32(EP.PropertyValue)
                            Dim ChildPath As RoutePath = Context.Business.GetObjectItem(FBEnumerations.ObjectType.RoutePath,
                            ChildPathID)
                            ChildPath.ExtendedProperties.Filter.PropertyKey = "PATH_COMMENT"
                            ChildPath.ExtendedProperties.Fill()
                            Dim CP As ExtendedProperty = ChildPath.ExtendedProperties(0)

                            If CP IsNot Nothing Then
                                If CP.PropertyKey.Equals("PATH_COMMENT") Then
                                    ' The comment is copied only into an existing PATH_COMMENT on
                                    ' the parent path. If the parent has none, nothing is written.
                                    Context.RoutePath.ExtendedProperties.Filter.PropertyKey = "PATH_COMMENT"
                                    Context.RoutePath.ExtendedProperties.Fill()
                                    Dim PCP As ExtendedProperty = Context.RoutePath.ExtendedProperties(0)

                                    If PCP IsNot Nothing Then
                                        If PCP.PropertyKey.Equals("PATH_COMMENT") Then
                                            PCP.PropertyValue = CP.PropertyValue
                                            PCP.Save()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        ' Returns Normal on every path that gets here, including when no work was done.
        Return FBEnumerations.RoutingRuleResult.Normal

    End Function

    ''' <summary>
    ''' Checks only that a route ID is set; message is never filled.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return (m_RouteID <> 0)
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_MoveToStep
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will send the document down the selected Child Process."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String27
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' For example, RouteID 42 gives "Child Process: ID = '42'".
        Return String.Format("Child Process: ID = '{0}'", CStr(m_RouteID))
    End Function

    ''' <summary>
    ''' Stores the route name so that import can look the route up by name.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        Dim Rt As Route = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, m_RouteID)
        m_RouteName = Rt.Name
    End Sub

    Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        ' An empty name skips the lookup, and no error line is added.
        If m_RouteName <> "" Then
            Dim lookupCollection As New RouteCollection

            lookupCollection.Filter.ProjectID = Context.Project.ProjectID
            lookupCollection.Filter.Hidden = FBEnumerations.RouteHidden.Visible

            Context.Business.GetCollection(lookupCollection)

            ' Searches only visible routes in the current project. A miss adds a Lookup error line
            ' for later resolution.
            Dim foundProcess As Route = lookupCollection.FindRoute(m_RouteName)
            If foundProcess Is Nothing Then
                lineItems.Add(New ImportErrorLineItem(String.Format("Could not find Process ""{0}""", m_RouteName), ImportErrorLineItem.ErrorType.Lookup, di_Guid, m_RouteName, Context.Business.LoggedInUser.Admin))
            Else
                m_RouteID = foundProcess.RouteID
            End If
        End If
    End Sub

    Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' Only Lookup errors are handled. RouteID and name change only if the resolved route
        ' loads.
        If lineItem.ErrType = ImportErrorLineItem.ErrorType.Lookup Then
            Dim RT As Route
            RT = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, lineItem.ResolvedID)
            If RT IsNot Nothing Then
                RouteID = (lineItem.ResolvedID)
                m_RouteName = RT.Name
            End If
        End If
    End Sub
End Class
End Namespace
