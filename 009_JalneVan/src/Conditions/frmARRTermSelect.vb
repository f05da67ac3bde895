''' <summary>
''' Picks the kind of a term and sets it up. The term types are offered to FBEvent_Before_TermsLoaded
''' handlers (which may remove some) and the built terms to FBEvent_After_TermsLoaded; choosing one
''' shows its setup screen, where the current term is used when it is of that type. OK saves the
''' screen into CurrentTerm; Clear returns Abort so the caller empties the term.
''' </summary>
Public Class frmARRTermSelect
    Inherits Form
    Implements Conditions.ITermsLoadedEvents

    ''' <summary>
    ''' Handlers receive m_Types itself, so removing a type from it keeps that term out of the list.
    ''' </summary>
    Public Event FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of Type)) Implements Conditions.ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Conditions.Term)) Implements Conditions.ITermsLoadedEvents.FBEvent_After_TermsLoaded

    Public Property Context As RoutingRuleContext
    Public Property CurrentTerm As Conditions.Term
    Public Property Debugging As Boolean
    ''' <summary>Name of the term control that opened the dialog.</summary>
    Public Property ParentTermUC As String

    ''' <summary>
    ''' This is the caller's list, held as given; the Before handlers can change it.
    ''' </summary>
    Private ReadOnly m_Types As List(Of Type)
    Private m_Terms As New List(Of Conditions.Term)
    Private m_Selected As Conditions.Term
    Private m_ConfigUC As UserControl

    Friend WithEvents lstTerms As New ListBox With {.Dock = DockStyle.Left, .Width = 200}
    Friend WithEvents pnlConfig As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    Friend WithEvents pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Friend WithEvents btnClear As New Button With {.Text = "Clear", .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}

    Public Sub New(ByVal Types As List(Of Type))
        m_Types = Types
        Text = "Select Value"
        Size = New Size(760, 480)
        ShowInTaskbar = False
        ' Buttons are placed from the starting client width and anchored right, so they keep their
        ' distance from the right edge on resize.
        btnOK.Location = New Point(ClientSize.Width - 255, 6)
        btnClear.Location = New Point(ClientSize.Width - 170, 6)
        btnCancel.Location = New Point(ClientSize.Width - 85, 6)
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnClear, btnCancel})
        Controls.Add(pnlConfig)
        Controls.Add(lstTerms)
        Controls.Add(pnlButtons)
        CancelButton = btnCancel
    End Sub

    Private Sub frmARRTermSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RaiseEvent FBEvent_Before_TermsLoaded(Me, m_Types)
        m_Terms = New List(Of Conditions.Term)
        For Each t As Type In m_Types
            ' The current term is reused for its own type, so its saved settings appear in its
            ' setup screen. Every other type gets a new instance through its parameterless
            ' constructor.
            If CurrentTerm IsNot Nothing AndAlso CurrentTerm.GetType Is t Then
                m_Terms.Add(CurrentTerm)
            Else
                m_Terms.Add(CType(Activator.CreateInstance(t), Conditions.Term))
            End If
        Next
        ' Handlers see the built terms before they are bound to the list.
        RaiseEvent FBEvent_After_TermsLoaded(Me, m_Terms)
        lstTerms.DisplayMember = "ShortDescription"
        lstTerms.DataSource = m_Terms
        ' If a Before handler removed the current term's type, FirstOrDefault finds no match and
        ' gives Nothing.
        If CurrentTerm IsNot Nothing Then lstTerms.SelectedItem = m_Terms.FirstOrDefault(Function(x) x.GetType Is CurrentTerm.GetType)
        ShowConfig()
    End Sub

    Private Sub lstTerms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTerms.SelectedIndexChanged
        ' Changes raised while the form is still being built are skipped; Load calls ShowConfig
        ' itself once the list is bound.
        If Created Then ShowConfig()
    End Sub

    ''' <summary>
    ''' Puts the setup screen of the chosen term in the right-hand panel.
    ''' </summary>
    Private Sub ShowConfig()
        ' The old screen is removed first, so a failure below never leaves the previous term's
        ' screen showing.
        pnlConfig.Controls.Clear()
        m_ConfigUC = Nothing
        m_Selected = TryCast(lstTerms.SelectedItem, Conditions.Term)
        If m_Selected Is Nothing Then Return
        ' Context is set before ConfigScreen because screens read it; UserLookupTerm fills its
        ' field lists from Context.Project.
        m_Selected.Context = Context
        Try
            m_ConfigUC = m_Selected.ConfigScreen()
        Catch ex As Exception
            ' m_ConfigUC stays Nothing here, so OK takes the term without saving any screen.
            pnlConfig.Controls.Add(New System.Windows.Forms.Label With {.Text = ex.Message, .Dock = DockStyle.Fill})
            Return
        End Try
        If m_ConfigUC Is Nothing Then
            pnlConfig.Controls.Add(New System.Windows.Forms.Label With {.Text = m_Selected.LongDescription, .Dock = DockStyle.Fill})
        Else
            pnlConfig.Controls.Add(m_ConfigUC)
            If Debugging Then
                ' Every nested TermUC in the screen gets the debugging flag, not only the top
                ' control.
                For Each t As Conditions.TermUC In FBFunctions.FindControlRecursive(New List(Of Control), m_ConfigUC, GetType(Conditions.TermUC))
                    t.Debugging = True
                Next
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If m_Selected Is Nothing Then Return
        If m_ConfigUC IsNot Nothing Then
            Dim message As String = ""
            ' Only screens that implement the interface are validated. A failure shows the message
            ' and keeps the dialog open.
            If TypeOf m_ConfigUC Is IDataValidatingUserConrol AndAlso Not CType(m_ConfigUC, IDataValidatingUserConrol).DataValidate(message) Then
                MessageBox.Show(message, Text)
                Return
            End If
            ' The Boolean that ConfigSave returns is not checked.
            m_Selected.ConfigSave(m_ConfigUC)
        End If
        ' This may be a different type from the term the dialog was opened with. Setting
        ' DialogResult closes the modal dialog.
        CurrentTerm = m_Selected
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        DialogResult = DialogResult.Abort
    End Sub
End Class
