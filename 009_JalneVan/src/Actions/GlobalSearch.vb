Namespace Actions
''' <summary>
''' Global Search indexing step: the scopes to index and whether each run is a full or an
''' incremental update (items changed since LastUpdated). The indexing itself is done by the
''' Global Search Enterprise Service on the server: a run hands the scopes on to it as an automation
''' event, with the server group and priority of the process's schedule (the rule's Set Automation
''' Event) when the rule has one.
''' </summary>
Public Class GlobalSearch
    Inherits Action

    Public Property ScopeIDs As New List(Of Long)
    Public Property FullUpdate As Boolean = True
    Public Property LastUpdated As Date = Date.Today

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Dim schedule As SetAutomationEvent = Context.ExecutingRule?.Actions.OfType(Of SetAutomationEvent).FirstOrDefault
        Dim ae As New AutomationEvent
        ae.RoutedItemID = Context.RoutedItem.RoutedItemID
        If Context.RouteStep IsNot Nothing Then ae.RouteStepID = Context.RouteStep.RouteStepID
        If schedule IsNot Nothing Then
            ae.ServerGroupID = schedule.ServerGroupID
            ae.Priority = schedule.Priority
        End If
        ae.Status = FBEnumerations.AutomationEventStatus.Pending
        ae.StartTime = Now
        ae.ExpireDate = New Date(9999, 12, 31)
        ' The scope IDs, then "Full" or the date items must have changed since, e.g. "3,7|Full".
        ae.OtherInformation = String.Join(",", ScopeIDs) & "|" & If(FullUpdate, "Full", LastUpdated.ToString("s"))
        ae.Description = ShortDescription
        Context.Business.SaveObjectItem(ae)
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctl As GlobalSearchUC = CType(UC, GlobalSearchUC)
        ScopeIDs = ctl.lvScopes.CheckedItems.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, Scope).ScopeID).ToList
        FullUpdate = ctl.radFull.Checked
        LastUpdated = ctl.dtLastUpdated.Value
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New GlobalSearchUC With {.Context = Context}
        Context.Business.Scopes.Fill()
        For Each s As Scope In Context.Business.Scopes
            ctl.lvScopes.Items.Add(New ListViewItem(s.ScopeName) With {.Tag = s, .Checked = ScopeIDs.Contains(s.ScopeID)})
        Next
        ctl.radFull.Checked = FullUpdate
        ctl.radIncremental.Checked = Not FullUpdate
        ctl.dtLastUpdated.Value = LastUpdated
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_FindAction_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Indexes the selected scopes for Global Searching."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Global Search"
        End Get
    End Property
End Class
End Namespace
