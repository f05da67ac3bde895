' A user control that shows one routing-rule term as a label and lets the user replace it through
' a modal term-selection form or type a literal value inline. On load a VBScriptTerm is converted
' into an equivalent ScriptTerm, and UpdateText then renders the label. UpdateText also gives a
' term the control's Context if the term has none. Clicking the picture box opens
' frmARRTermSelect, whose terms-loaded events are re-raised from this control. Clicking the label
' outside debugging overlays a text box to set a LiteralTerm's value, which is committed on Enter
' or mouse leave.
Imports JalneVan.UI.Forms

Namespace Conditions
Public Class TermUC
    ''' <summary>
    ''' Before_Edit fires only at the start of the dialog path. After_Edit fires after the dialog
    ''' closes, whatever its result, and after each inline literal commit.
    ''' </summary>
    Public Event FBEvent_Before_Edit(ByVal sender As Object)
    Public Event FBEvent_After_Edit(ByVal sender As Object)
    ''' <summary>
    ''' These two re-raise the selection form's events of the same names, keeping the form as
    ''' sender.
    ''' </summary>
    Public Event FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of Type))
    Public Event FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Term))

    ''' <summary>
    ''' Nothing is allowed here and is rendered as "Empty".
    ''' </summary>
    Private m_Term As Term
    Private m_Context As RoutingRuleContext
    Private m_Debugging As Boolean = False

    Public Property Term() As Term
        Get
            Return m_Term
        End Get
        Set(ByVal value As Term)
            m_Term = value
        End Set
    End Property

    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Property Debugging() As Boolean
        Get
            Return m_Debugging
        End Get
        Set(ByVal value As Boolean)
            m_Debugging = value
        End Set
    End Property

    Public Sub UpdateText()
        ' Black regular styling is restored on every call, so a previous debugging render's bold
        ' green does not carry over.
        lblDescription.ForeColor = System.Drawing.Color.Black
        lblDescription.Font = New Font(lblDescription.Font.FontFamily.ToString, lblDescription.Font.Size, FontStyle.Regular)
        If m_Term IsNot Nothing Then
            ' Only a missing context is filled in; a term that already has one keeps it.
            If m_Term.Context Is Nothing AndAlso m_Context IsNot Nothing Then
                m_Term.Context = m_Context
            End If
            ' Debug rendering needs a context; without one the term's ordinary text is shown.
            ' Evaluate is called with Nothing and its result is displayed.
            If m_Debugging And m_Context IsNot Nothing Then
                lblDescription.ForeColor = System.Drawing.Color.Green
                lblDescription.Font = New Font(lblDescription.Font.FontFamily.ToString, lblDescription.Font.Size, FontStyle.Bold)
                lblDescription.Text = m_Term.Evaluate(Nothing).ToString
            Else
                lblDescription.Text = Me.m_Term.ToString
            End If
        Else
            lblDescription.Text = "Empty"
        End If
    End Sub

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub TermUC_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The exact-type check means only VBScriptTerm itself is converted; a subclass of it is
        ' left unchanged.
        If Me.m_Term IsNot Nothing AndAlso Me.m_Term.GetType Is GetType(VBScriptTerm) Then

            ' Only script text, order and evaluation type are copied, with the script type set to
            ' VBScript. The context is then supplied by UpdateText below.
            Dim x As New ScriptTerm
            Dim y As VBScriptTerm = CType(Me.m_Term, VBScriptTerm)
            x.ScriptType = FBEnumerations.RoutingRule_ScriptType.VBScript
            x.ScriptText = y.VBScriptText
            x.Order = y.Order
            x.EvalType = y.EvalType
            Me.m_Term = x

        End If
        UpdateText()
    End Sub

    ''' <summary>
    ''' Wired to PictureBox1's click, not to a button.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        RaiseEvent FBEvent_Before_Edit(Me)
        ' Hides an open inline editor without saving its text.
        Me.txtLiteralShortcut.Visible = False

        Dim TermTypes As New List(Of Type)
        ' Selects the term-type list by project type, case-insensitively, so "oem" also picks the
        ' OEM list. Context, its Project and its Business must be set. OfType drops entries that
        ' are not Type objects.
        If Context.Project.ProjectType.ToUpper <> "OEM" Then
            TermTypes.AddRange(Context.Business.ARRTerms.OfType(Of Type).ToArray)
        Else
            TermTypes.AddRange(Context.Business.OEM_ARRTerms.OfType(Of Type).ToArray)
        End If
        Dim fARRTermSelect As New frmARRTermSelect(TermTypes)
        fARRTermSelect.Context = Me.m_Context
        fARRTermSelect.CurrentTerm = Me.m_Term
        ' Gives the form a default LiteralTerm when this control is empty, so the form always has
        ' a current term.
        If fARRTermSelect.CurrentTerm Is Nothing Then fARRTermSelect.CurrentTerm = New LiteralTerm
        fARRTermSelect.ParentTermUC = Me.Name

        AddHandler fARRTermSelect.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
        AddHandler fARRTermSelect.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded


        Dim screen_x As Integer = Control.MousePosition.X
        Dim screen_y As Integer = Control.MousePosition.Y
        ' Centres the form on the cursor. For example, a cursor at (800, 600) and a 400x300 form
        ' give a location of (600, 450).
        Dim x As Integer = CInt(screen_x - (fARRTermSelect.Width / 2))
        Dim y As Integer = CInt(screen_y - (fARRTermSelect.Height / 2))

        fARRTermSelect.Location = New Point(x, y)

        ' In debugging mode, nested TermUCs inside the form are enabled and switched to debugging.
        ' The listed input control types are disabled, leaving the term views as the active parts.
        If Me.m_Debugging = True Then
            fARRTermSelect.Debugging = True

            Dim ctls As New System.Collections.Generic.List(Of Control)

            ctls = FBFunctions.FindControlRecursive(ctls, fARRTermSelect, GetType(TermUC))
            For Each t As TermUC In ctls
                t.Enabled = True
                t.Debugging = True
                t.BringToFront()
            Next

            Dim ctls2 As New System.Collections.Generic.List(Of Control)
            ctls2 = FBFunctions.FindAllControlsExceptTermUCs(ctls2, fARRTermSelect)

            For Each _ctl As Control In ctls2
                ' The empty branch leaves TermUCs untouched. Control types not listed keep their
                ' current Enabled state.
                If TypeOf _ctl Is TermUC Then
                ElseIf TypeOf _ctl Is TextBox Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is Label Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is ComboBox Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is CheckBox Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is Button Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is ListView Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is DataGridView Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is RadioButton Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is FBEditCollection Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is FBCollectionCombo Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is FBEnumerationCombo Then
                    _ctl.Enabled = False
                ElseIf TypeOf _ctl Is FBDateTimePicker Then
                    _ctl.Enabled = False
                End If
            Next

        End If

        Dim result As DialogResult = fARRTermSelect.ShowDialog()
        ' OK adopts the form's term and Abort clears it. Any other result keeps the existing term.
        ' The form is disposed in every case.
        If result = Windows.Forms.DialogResult.OK Then
            Me.m_Term = fARRTermSelect.CurrentTerm
            UpdateText()
        ElseIf result = Windows.Forms.DialogResult.Abort Then
            Me.m_Term = Nothing
            UpdateText()
        End If
        fARRTermSelect.Dispose()
        RaiseEvent FBEvent_After_Edit(Me)
    End Sub

    ''' <summary>
    ''' Forwards the form's event with the form as sender, so listeners on this control see where it
    ''' came from.
    ''' </summary>
    Sub Bubble_FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of Type))
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub

    Sub Bubble_FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Term))
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Private Sub lblDescription_Click(sender As Object, e As EventArgs) Handles lblDescription.Click
        ' Inline editing is off while debugging.
        If Me.m_Debugging = False Then
            If Me.m_Term Is Nothing Then
                ' The text box is placed over the label, 2 pixels higher and 2 pixels taller.
                Me.txtLiteralShortcut.Location = Me.lblDescription.Location
                Me.txtLiteralShortcut.Top -= 2
                Me.txtLiteralShortcut.Size = Me.lblDescription.Size
                Me.txtLiteralShortcut.Height += 2
                ' An empty slot gets a new string LiteralTerm at once, so m_Term is set even if
                ' the user never commits a value.
                Dim x As New LiteralTerm
                x.Context = Me.Context
                x.EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
                Me.m_Term = x
                Me.txtLiteralShortcut.Visible = True
                Me.txtLiteralShortcut.Focus()
            ElseIf Me.m_Term IsNot Nothing AndAlso TypeOf Me.m_Term Is LiteralTerm Then
                Me.txtLiteralShortcut.Location = Me.lblDescription.Location
                Me.txtLiteralShortcut.Top -= 2
                Me.txtLiteralShortcut.Size = Me.lblDescription.Size
                Me.txtLiteralShortcut.Height += 2
                Dim x As LiteralTerm = CType(Me.m_Term, LiteralTerm)
                Me.txtLiteralShortcut.Text = x.LiteralValue
                Me.txtLiteralShortcut.Visible = True
                Me.txtLiteralShortcut.Focus()
            End If
        End If
    End Sub

    Private Sub txtLiteralShortcut_KeyDown(sender As Object, e As KeyEventArgs) Handles txtLiteralShortcut.KeyDown
        ' Only Enter commits. After_Edit is raised before UpdateText, so handlers run before the
        ' label is refreshed.
        If e.KeyCode = Keys.Enter Then
            If Me.m_Term IsNot Nothing AndAlso TypeOf Me.m_Term Is LiteralTerm Then
                CType(Me.m_Term, LiteralTerm).LiteralValue = Me.txtLiteralShortcut.Text
                Me.txtLiteralShortcut.Visible = False
                RaiseEvent FBEvent_After_Edit(Me)
                UpdateText()
            End If
        End If
    End Sub

    Private Sub txtLiteralShortcut_MouseLeave(sender As Object, e As EventArgs) Handles txtLiteralShortcut.MouseLeave
        ' Moving the mouse out of the box commits the same way as Enter and raises After_Edit
        ' again on each such commit.
        If Me.m_Term IsNot Nothing AndAlso TypeOf Me.m_Term Is LiteralTerm Then
            CType(Me.m_Term, LiteralTerm).LiteralValue = Me.txtLiteralShortcut.Text
            Me.txtLiteralShortcut.Visible = False
            RaiseEvent FBEvent_After_Edit(Me)
            UpdateText()
        End If
    End Sub
End Class
End Namespace
