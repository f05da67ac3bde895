''' <summary>
''' Lists the template's signer roles, each with the term that gives its e-mail address, for the
''' e-signature step. pnlRolePairUCs holds one ESignRolePairUC (DocuSign) or ESignHelloSignRolePairUC
''' (HelloSign) per role. With addSigners (HelloSign text tags) signers can be added and removed.
''' </summary>
Public Class ESignRecipientsForm
    Inherits Form

    Public WithEvents pnlRolePairUCs As New FlowLayoutPanel
    Private WithEvents btnAddSigner As New Button
    Private ReadOnly btnOK As New Button
    Private ReadOnly btnCancel As New Button
    Private ReadOnly m_Context As RoutingRuleContext
    Private ReadOnly m_AddSigners As Boolean

    ''' <summary>
    ''' Shared setup for every public constructor: it lays out the scrolling role panel above a row
    ''' of buttons. The addSigners flag decides whether signers can be added; the public
    ''' constructors then fill the panel.
    ''' </summary>
    Private Sub New(context As RoutingRuleContext, addSigners As Boolean)
        m_Context = context
        m_AddSigners = addSigners
        Text = "E-Signature Recipients"
        ClientSize = New Size(520, 420)
        StartPosition = FormStartPosition.CenterParent
        pnlRolePairUCs.SetBounds(8, 8, 504, 364)
        pnlRolePairUCs.FlowDirection = FlowDirection.TopDown
        pnlRolePairUCs.WrapContents = False
        pnlRolePairUCs.AutoScroll = True
        pnlRolePairUCs.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        btnAddSigner.Text = "Add Signer"
        btnAddSigner.SetBounds(8, 382, 100, 28)
        ' The Add Signer button shows only in HelloSign mode with addSigners set, because both
        ' DocuSign constructors pass False.
        btnAddSigner.Visible = addSigners
        btnOK.Text = "OK" : btnOK.DialogResult = DialogResult.OK : btnOK.SetBounds(352, 382, 75, 28)
        btnCancel.Text = "Cancel" : btnCancel.DialogResult = DialogResult.Cancel : btnCancel.SetBounds(437, 382, 75, 28)
        For Each b As Button In {btnAddSigner, btnOK, btnCancel}
            ' When the form is resized, Add Signer stays at the bottom left and OK and Cancel stay
            ' at the bottom right, while the panel's four-side anchor lets it grow.
            b.Anchor = AnchorStyles.Bottom Or If(b Is btnAddSigner, AnchorStyles.Left, AnchorStyles.Right)
        Next
        Controls.AddRange(New Control() {pnlRolePairUCs, btnAddSigner, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>DocuSign: the pairs already configured.</summary>
    Public Sub New(context As RoutingRuleContext, rolePairs As List(Of Conditions.ESignRolePair))
        Me.New(context, False)
        For Each pair As Conditions.ESignRolePair In rolePairs
            pnlRolePairUCs.Controls.Add(New ESignRolePairUC(context, pair))
        Next
    End Sub

    ''' <summary>DocuSign: the template's signers, each with no term yet.</summary>
    Public Sub New(context As RoutingRuleContext, signers As List(Of DocuSign.TemplateSigner))
        Me.New(context, False)
        For Each signer As DocuSign.TemplateSigner In signers
            ' Each template signer becomes a pair with only its Role set, so the user still picks
            ' the term for its e-mail.
            Dim pair As New Conditions.ESignRolePair With {.Role = signer}
            pnlRolePairUCs.Controls.Add(New ESignRolePairUC(context, pair))
        Next
    End Sub

    ''' <summary>HelloSign: the pairs already configured.</summary>
    Public Sub New(context As RoutingRuleContext, rolePairs As List(Of Conditions.ESignHelloSignRolePair), addSigners As Boolean)
        Me.New(context, addSigners)
        For Each pair As Conditions.ESignHelloSignRolePair In rolePairs
            AddHelloSignPair(pair)
        Next
    End Sub

    ''' <summary>HelloSign: the template's roles, each with no term yet.</summary>
    Public Sub New(context As RoutingRuleContext, roles As List(Of HelloSign.SignerRole), addSigners As Boolean)
        Me.New(context, addSigners)
        For Each role As HelloSign.SignerRole In roles
            AddHelloSignPair(New Conditions.ESignHelloSignRolePair With {.HelloSignRole = role})
        Next
    End Sub

    Private Sub AddHelloSignPair(pair As Conditions.ESignHelloSignRolePair)
        Dim uc As New Conditions.ESignHelloSignRolePairUC(m_Context, pair, m_AddSigners)
        ' The Index is the count before adding, so it equals the control's position in the panel.
        ' With two controls present, the new one gets 2, and RemoveSigner relies on this match.
        uc.Index = pnlRolePairUCs.Controls.Count
        ' Only HelloSign controls are wired to RemoveSigner, so every control it sees in the panel
        ' is an ESignHelloSignRolePairUC.
        AddHandler uc.RemoveSigner, AddressOf RemoveSigner
        pnlRolePairUCs.Controls.Add(uc)
    End Sub

    ''' <summary>A new signer "SignerN", ordered after the others.</summary>
    Private Sub btnAddSigner_Click(sender As Object, e As EventArgs) Handles btnAddSigner.Click
        ' With three controls in the panel, n is 4, so the new role is named "Signer4" with Order
        ' 4.
        Dim n As Integer = pnlRolePairUCs.Controls.Count + 1
        AddHelloSignPair(New Conditions.ESignHelloSignRolePair With {.HelloSignRole = New HelloSign.SignerRole With {.Name = "Signer" & n, .Order = n}})
    End Sub

    Private Sub RemoveSigner(index As Integer)
        ' An index outside the panel's controls is ignored instead of throwing.
        If index < 0 OrElse index >= pnlRolePairUCs.Controls.Count Then Return
        pnlRolePairUCs.Controls.RemoveAt(index)
        ' Renumbers after the removal so each Index matches its position again. Removing index 1
        ' of three moves the old index 2 to 1.
        For i As Integer = 0 To pnlRolePairUCs.Controls.Count - 1
            CType(pnlRolePairUCs.Controls(i), Conditions.ESignHelloSignRolePairUC).Index = i
        Next
    End Sub
End Class
