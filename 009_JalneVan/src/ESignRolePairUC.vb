''' <summary>
''' Hosts a signer role's name label and an email term editor, and passes the assigned role pair and
''' routing context into the child editor each time either property is set.
''' </summary>
Public Class ESignRolePairUC
    Private _rolePair As JalneVan.Conditions.ESignRolePair
    Private _context As JalneVan.RoutingRuleContext


    Public Property RolePair As JalneVan.Conditions.ESignRolePair
        Get
            Return _rolePair
        End Get
        Set(ByVal value As JalneVan.Conditions.ESignRolePair)
            _rolePair = value
            ' The value must not be Nothing, because its Role is read at once to fill the label.
            lblRoleName.Text = _rolePair.Role.roleName
            termUCSigner.Term = _rolePair.EmailTerm
        End Set
    End Property
    Public Property Context As JalneVan.RoutingRuleContext
        Get
            Return _context
        End Get
        Set(ByVal value As JalneVan.RoutingRuleContext)
            _context = value
            termUCSigner.Context = value
        End Set
    End Property
    Public Sub New(ByRef ruleContext As JalneVan.RoutingRuleContext, ByRef signRolePair As JalneVan.Conditions.ESignRolePair)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        RolePair = signRolePair
        Context = ruleContext
        termUCSigner.BackColor = SystemColors.Control

    End Sub

End Class
