' Shows, for each step of a route, how many distinct route paths hold active routed items whose
' document and file are both active. It lets the user cancel the work at a selected step, either
' alone or followed by restarting it in a step of another route. The constructor supplies the
' business object, route, project and the routed item, document and file collections, and Load
' fills the list once from them. Each row keeps its RouteStep in Tag and the path count in its
' second column, which both menu handlers read before acting.
Imports JalneVan.FBEnumerations

Public Class frmDocumentsInProcess

#Region " Private Members "

    Private m_Business As Business.BaseBusiness
    Private m_Route As Route
    Private m_Project As Project
    ''' <summary>
    ''' The three collections serve only as in-memory lookups for this form; nothing here refetches
    ''' them.
    ''' </summary>
    Private m_RoutedItems As RoutedItemCollection
    Private m_Documents As DocumentCollection
    Private m_Files As FileCollection
#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Setting these properties after the form has loaded does not refresh the list, since
    ''' LoadSteps runs only from Load.
    ''' </summary>
    Public Property Business() As Business.BaseBusiness
        Get
            Return m_Business
        End Get
        Set(ByVal value As Business.BaseBusiness)
            m_Business = value
        End Set
    End Property


    Public Property Route() As Route
        Get
            Return m_Route
        End Get
        Set(ByVal value As Route)
            m_Route = value
        End Set
    End Property


    Public Property Project() As Project
        Get
            Return m_Project
        End Get
        Set(ByVal value As Project)
            m_Project = value
        End Set
    End Property

    Public Property RoutedItems() As RoutedItemCollection
        Get
            Return m_RoutedItems
        End Get

        Set(ByVal value As RoutedItemCollection)
            m_RoutedItems = value
        End Set

    End Property

    Public Property Documents() As DocumentCollection
        Get
            Return m_Documents
        End Get

        Set(ByVal value As DocumentCollection)
            m_Documents = value
        End Set

    End Property

    Public Property Files() As FileCollection
        Get
            Return m_Files
        End Get

        Set(ByVal value As FileCollection)
            m_Files = value
        End Set

    End Property

#End Region

    ''' <summary>
    ''' Only stores the references; the route, routed items, documents and files must all be set
    ''' here because Load uses them at once.
    ''' </summary>
    Public Sub New(ByVal Business As Business.BaseBusiness, ByVal Route As Route, ByVal Project As Project, ByVal RoutedItems As RoutedItemCollection, ByVal Documents As DocumentCollection, ByVal Files As FileCollection)
        MyBase.New()
        InitializeComponent()

        '   Initialize
        m_Business = Business
        m_Route = Route
        m_Project = Project
        m_RoutedItems = RoutedItems
        m_Documents = Documents
        m_Files = Files

    End Sub

    Private Sub frmDocumentsInProcess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSteps()
    End Sub

    ''' <summary>
    ''' Builds one row per route step, in RouteSteps order, clearing earlier rows first so the list
    ''' can be rebuilt without duplicates.
    ''' </summary>
    Private Sub LoadSteps()
        ListView1.Items.Clear()
        For Each step1 As RouteStep In m_Route.RouteSteps
            Dim i As System.Windows.Forms.ListViewItem
            i = New System.Windows.Forms.ListViewItem(step1.Name)
            i.Tag = step1

            '  We need to get the Distinct docs AND files
            Dim dis As List(Of RoutedItem) = New List(Of RoutedItem)
            ' An item counts only if it is active, sits in this step, and both its routed document
            ' and its related file exist and are active; a missing document or file drops the item
            ' rather than throwing.
            dis.AddRange((From di In m_RoutedItems.OfType(Of RoutedItem)() _
                  Where di.Status = RoutedItemStatus.Active AndAlso
                  di.RouteStepID = step1.RouteStepID AndAlso
                  m_Documents.FindDocument(di.RoutedObjectID) IsNot Nothing AndAlso m_Documents.FindDocument(di.RoutedObjectID).Status = DocumentStatus.Active AndAlso _
                      m_Files.FindFile(di.RelFileID) IsNot Nothing AndAlso m_Files.FindFile(di.RelFileID).Status = FileStatus.Active))
            Dim disi As List(Of Integer) = New List(Of Integer)
            For Each d As RoutedItem In dis
                disi.Add(d.RoutePathID)
            Next
            Dim p As Integer
            ' Counts paths, not items: three items on path IDs 5, 5 and 7 give a count of 2, so
            ' several items on one path show as one.
            p = disi.Distinct.Count

            ' The handlers treat the text "0" in this column as nothing to act on.
            i.SubItems.Add(p.ToString) 'Dup

            ListView1.Items.Add(i)

        Next
    End Sub


#Region " Selection "
    ''' <summary>
    ''' Cancels the active work at the selected step, then restarts one item per cancelled path in a
    ''' step the user picks from a route of the project.
    ''' </summary>
    Private Sub CancelRestartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelRestartToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <> 1 Then Exit Sub
        Dim i As System.Windows.Forms.ListViewItem

        i = ListView1.SelectedItems(0)
        ' Also catches rows already processed, since both handlers set this column to "0" when
        ' done.
        If i.SubItems(1).Text = "0" Then 'DUP
            MessageBox.Show(My.Resources.Admin_Viewer_String211, My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim step1 As RouteStep = i.Tag

        Dim objpromptb As New Viewers.frmPrompt
        '1. get the step that there going to move it too...
        Dim pRoute As Base = New Route
        pRoute.ViewerContext = Core.Models.Enums.ViewerContextType.Security
        ' objpromptb is disposed whether or not a choice is made.
        If objpromptb.GetListOption(m_Project.Routes, pRoute, My.Resources.Admin_Viewer_String216) = System.Windows.Forms.DialogResult.Cancel Then objpromptb.Dispose() : Exit Sub

        objpromptb.Dispose()

        ' Continues only if the prompt left a Route in pRoute; any other result ends the handler
        ' silently.
        If TypeOf (pRoute) Is Route Then
            Dim prouteReal As Route = CType(pRoute, Global.JalneVan.Route)

            'Possible Exception
            Dim pStep As Base = New RouteStep
            Dim objPrompt As New Viewers.frmPrompt
            'Now we want to hide the Exception step if not already hidden
            '  This step is breaking when it binds
            Dim psteps As New RouteStepCollection
            psteps.Filter.RouteID = prouteReal.RouteID
            psteps.Filter.ShowHiddenSteps = True
            ' Hidden steps are included so the route's full step list is fetched before the
            ' exception steps are filtered out.
            m_Business.GetCollection(psteps)

            'We have to remove the Exception Step from this list
            Dim intstepremove As Integer = psteps.Count - 1
            ' Walks backwards so RemoveAt does not shift the indexes still to be checked; the
            ' IDCode match ignores case.
            For i2 As Integer = intstepremove To 0 Step -1
                If psteps(i2).IDCode.ToUpper = "FB_EXCEPTIONSTEP" Then
                    'Exception step remove from collection
                    psteps.RemoveAt(i2)
                End If
            Next

            pStep.ViewerContext = Core.Models.Enums.ViewerContextType.Security

            If objPrompt.GetListOption(psteps, pStep, "Please Select a Process Step") = DialogResult.Cancel Then objPrompt.Dispose() : Exit Sub

            objPrompt.Dispose()

            ' As with the route, anything other than a RouteStep from the prompt ends the handler
            ' with nothing cancelled.
            If TypeOf (pStep) Is RouteStep Then
                Dim pstepReal As RouteStep = CType(pStep, Global.JalneVan.RouteStep)

                ' Unlike the count shown in the list, this takes every active item at the step,
                ' without the document and file checks.
                Dim dis As List(Of RoutedItem) = (From di In m_RoutedItems.OfType(Of RoutedItem)()
                                                  Where di.Status = RoutedItemStatus.Active And
                                                  di.RouteStepID = step1.RouteStepID).ToList

                Dim disi As List(Of Integer) = New List(Of Integer)
                Dim cc As Integer = 0

                Try
                    For Each d As RoutedItem In dis
                        ' Items at a MultiAll step are cancelled only when their sibling ID is
                        ' nonzero and equals their own ID; other items at such a step are skipped.
                        ' Items at any other step type are always cancelled. Each cancelled item's
                        ' path ID is kept for the restart.
                        If CType(m_Business.GetObjectItem(ObjectType.RouteStep, d.RouteStepID), RouteStep).StepType = RouteStepType.MultiAll AndAlso (d.SiblingRoutedItemID <> 0 AndAlso d.SiblingRoutedItemID = d.RoutedItemID) Then
                            d.Cancel()
                            disi.Add(d.RoutePathID)
                        ElseIf CType(m_Business.GetObjectItem(ObjectType.RouteStep, d.RouteStepID), RouteStep).StepType <> RouteStepType.MultiAll Then
                            d.Cancel()
                            disi.Add(d.RoutePathID)
                        End If
                    Next

                Catch ex As Exception
                    ' The first failure stops the cancelling loop; the message reports how many
                    ' distinct paths were cancelled before it, and the restart still runs for
                    ' those paths.
                    cc = disi.Distinct.Count
                    MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String213, cc, step1.Name) + Environment.NewLine + "Error:" + ex.Message, My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                cc = disi.Distinct.Count
                Dim cc2 As Integer = 0
                ' For each distinct cancelled path, the first item in dis on that path is reused
                ' as a new entry, so each path gets exactly one restart.
                Try
                    'Foreach Pathway cancelled (now restart)
                    For Each d0 As Long In disi.Distinct
                        '1. create a new routeditem in this step
                        For Each d As RoutedItem In dis
                            If d.RoutePathID = d0 Then
                                Dim rr As Document = d.GetRoutedItemObject
                                ' The document is read from the item before its fields are
                                ' overwritten, because its DocumentID and ObjectType are copied
                                ' back into the item.
                                m_Business.WireObject(d)

                                ' The ID is cleared to zero and the item reset as a fresh active
                                ' start by the logged-in user before SaveObjectItem stores it.
                                d.RoutedItemID = 0
                                d.RoutedObjectID = rr.DocumentID
                                d.UserID = 0
                                d.ByUserID = m_Business.LoggedInUser.UserID
                                d.Comment = "Start"
                                d.Status = RoutedItemStatus.Active
                                ' The new item starts at the first step left after exception steps
                                ' were removed, not at the step the user chose; Complete then
                                ' passes the chosen step's number.
                                d.RouteStepID = psteps(0).RouteStepID
                                d.SiblingRoutedItemID = 0
                                d.ParentRoutedItemID = 0
                                d.OriginatorID = m_Business.LoggedInUser.UserID
                                d.StartDate = Now
                                d.RouteWait = RouteWaitState.Wait
                                d.Direction = RoutedItemDirection.Forward
                                d.ProcessDate = "1990/01/01"
                                d.RoutedObjectType = CType(rr.ObjectType, ObjectType)

                                m_Business.SaveObjectItem(d)

                                '3. Set to complete
                                d.Complete("", pstepReal.StepNumber)

                                cc2 = cc2 + 1

                                ' Stops after one item so a path with several cancelled items is
                                ' restarted once.
                                Exit For

                            End If
                        Next
                    Next

                Catch ex As Exception
                    ' Reports the distinct paths cancelled, the restarts done before the failure,
                    ' and the step name; the summary message and the "0" marker still follow.
                    MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String214, cc, cc2, step1.Name) + Environment.NewLine + "Error:" + ex.Message, My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                'Message
                MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String212, cc, prouteReal.DisplayName), My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Information)

                'DuplicateSet
                i.SubItems(1).Text = "0"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Cancels the active work at the selected step without restarting it, after the user confirms
    ''' with Yes.
    ''' </summary>
    Private Sub CancelOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelOnlyToolStripMenuItem.Click
        If ListView1.SelectedItems.Count <> 1 Then Exit Sub
        Dim i As System.Windows.Forms.ListViewItem
        i = ListView1.SelectedItems(0)
        If i.SubItems(1).Text = "0" Then
            MessageBox.Show(My.Resources.Admin_Viewer_String211, My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim step1 As RouteStep = i.Tag

        If MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String217, step1.Name), My.Resources.Admin_Viewer_String215, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        ' Selects active items at the step the same way as the cancel-and-restart handler, without
        ' document or file checks.
        Dim dis As List(Of RoutedItem) = (From di In m_RoutedItems.OfType(Of RoutedItem)()
                                          Where di.Status = RoutedItemStatus.Active And
                                          di.RouteStepID = step1.RouteStepID).ToList
        Dim disi As List(Of Integer) = New List(Of Integer)
        Dim cc As Integer = 0
        Try

            For Each d As RoutedItem In dis
                ' Same MultiAll sibling rule as the other handler: matching MultiAll items and all
                ' items at other step types are cancelled, and their path IDs are recorded.
                If CType(m_Business.GetObjectItem(ObjectType.RouteStep, d.RouteStepID), RouteStep).StepType = RouteStepType.MultiAll AndAlso d.SiblingRoutedItemID <> 0 AndAlso d.SiblingRoutedItemID = d.RoutedItemID Then
                    d.Cancel()
                    disi.Add(d.RoutePathID)
                ElseIf CType(m_Business.GetObjectItem(ObjectType.RouteStep, d.RouteStepID), RouteStep).StepType <> RouteStepType.MultiAll Then
                    d.Cancel()
                    disi.Add(d.RoutePathID)
                End If
            Next
        Catch ex As Exception
            ' A failure ends the loop early; the count reports distinct paths cancelled up to that
            ' point.
            cc = disi.Distinct.Count
            MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String218, cc) + Environment.NewLine + "Error:" + ex.Message, My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Recomputed so the final message shows the distinct paths cancelled, whether or not the
        ' loop failed.
        cc = disi.Distinct.Count

        'Message
        MessageBox.Show(String.Format(My.Resources.Admin_Viewer_String219, cc), My.Resources.Admin_Viewer_String215, MessageBoxButtons.OK, MessageBoxIcon.Information)

        'DuplicateSet
        i.SubItems(1).Text = "0"
    End Sub

#End Region

End Class
