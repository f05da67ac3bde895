' Shows automation events in a data grid with a navigator. Bind builds an event collection and
' applies the filter held by Context. Context's Business object then fills the collection, and the
' first table of its dataset is bound to the grid and navigator. Context starts as a new default
' instance, so a caller's own context must be assigned before Bind runs.
Namespace UI.Forms
Public Class AutomationEvent

    Private ServerSummaryReport As Report
    'Designer side properties
    Private m_Context As New RoutingRuleContextAE()
    Private m_AEDataSet As DataSet

    Public Property Context() As RoutingRuleContextAE
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContextAE)
            m_Context = value
        End Set
    End Property

    Public Property AEDataSet() As DataSet
        Get
            Return m_AEDataSet
        End Get
        Set(value As DataSet)
            m_AEDataSet = value
        End Set
    End Property

    Private Sub AutomationEvent_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Public Sub Bind()
        Dim collection As New AutomationEventCollection()
        collection.Filter = Context.AutomationEventFilter
        ' The collection's Filter is set before this fill, so the dataset holds only the matching
        ' events.
        Context.Business.GetCollection(collection)
        BindingSource1.DataSource = collection.Dataset.Tables(0)
        ' The navigator and grid share one BindingSource, so moving through records with the
        ' navigator moves the grid's current row too.
        Me.BindingNavigator1.BindingSource = Me.BindingSource1
        Me.DataGridView1.DataSource = Me.BindingSource1
    End Sub

    Public Sub New()
        InitializeComponent()
        m_Context = New RoutingRuleContextAE()
    End Sub
End Class
End Namespace
