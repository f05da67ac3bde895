Namespace Actions
''' <summary>
''' Global Search indexing step: the scopes to index and whether each run is a full or an
''' incremental update (items changed since LastUpdated). The indexing itself is done by the
''' Enterprise Service on the server, so a run in this process reports that it cannot index.
''' </summary>
Public Class GlobalSearch
    Inherits Action

    Public Property ScopeIDs As New List(Of Long)
    Public Property FullUpdate As Boolean = True
    Public Property LastUpdated As Date = Date.Today

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, New NotSupportedException("Global Search indexing is performed by the Enterprise Service."), Context.Business)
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
