' A user control that shows one HelloSign role pair: the role's name appears in a label, and the
' pair's email term appears in an embedded term editor that shares the routing rule context. Its
' delete button raises RemoveSigner with the control's Index, so whoever handles that event does
' the actual removal.
Namespace Conditions
Public Class ESignHelloSignRolePairUC
    Public Event RemoveSigner(ByVal EventNumber As Integer)

    Private _rolePair As ESignHelloSignRolePair
    Private _context As RoutingRuleContext
    Private _index As Integer
    Private _signers As Boolean

    Public Property RolePair() As ESignHelloSignRolePair
        Get
            Return _rolePair
        End Get
        Set(ByVal value As ESignHelloSignRolePair)
            _rolePair = value
            ' Setting the pair pushes its role name and email term straight into the child
            ' controls, so assigning Nothing throws NullReferenceException here.
            Me.lblRoleName.Text = _rolePair.HelloSignRole.Name
            Me.termUCSigner.Term = _rolePair.EmailTerm
        End Set
    End Property

    Public Property Context() As RoutingRuleContext
        Get
            Return _context
        End Get
        Set(ByVal value As RoutingRuleContext)
            _context = value
            Me.termUCSigner.Context = value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal value As Integer)
            _index = value
        End Set
    End Property

    Public Property Signers() As Boolean
        Get
            Return _signers
        End Get
        Set(ByVal value As Boolean)
            _signers = value
        End Set
    End Property

    Public Sub New(ByRef context As RoutingRuleContext, ByRef rolePair As ESignHelloSignRolePair, ByRef addSigner As Boolean)
        InitializeComponent()

        Me.RolePair = rolePair
        Me.Context = context
        Me.termUCSigner.BackColor = SystemColors.Control
        ' The delete button is shown only when addSigner is true; setting Signers later leaves its
        ' visibility unchanged.
        _signers = addSigner
        If _signers Then
            Me.btnDelete.Visible = True
        Else
            Me.btnDelete.Visible = False
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        RaiseEvent RemoveSigner(Me.Index)
    End Sub
End Class
End Namespace
