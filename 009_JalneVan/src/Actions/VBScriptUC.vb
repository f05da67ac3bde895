Namespace Actions
Public Class VBScriptUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Fails with a message when the script box is empty or only whitespace; any other text passes.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrWhiteSpace(txtScript.Text) Then
            ErrorMessage = "Script cannot be empty."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Defaults to Variable, so the load-time ShowHide shows the variable box unless SaveIn was set
    ''' first.
    ''' </summary>
    Dim m_SaveIn As VBScript.VBScriptAction_SaveResultIn = VBScript.VBScriptAction_SaveResultIn.Variable
    Public Property SaveIn As VBScript.VBScriptAction_SaveResultIn
        Get
            Return m_SaveIn
        End Get
        Set(value As VBScript.VBScriptAction_SaveResultIn)
            m_SaveIn = value
            ' Checking the matching radio button in ShowHide raises its CheckedChanged handler,
            ' which assigns the same value and calls ShowHide again; the Checked guards stop the
            ' loop there.
            ShowHide()
        End Set
    End Property

    Private Sub ShowHide()
        ' Any other value leaves visibility and radio buttons unchanged.
        Select Case m_SaveIn
            Case VBScript.VBScriptAction_SaveResultIn.Variable
                Me.txtDictionaryVariable.Visible = True
                Me.pnlObjectProp.Visible = False
                If Not Me.radVariable.Checked Then Me.radVariable.Checked = True
            Case VBScript.VBScriptAction_SaveResultIn.ObjectProperty
                Me.txtDictionaryVariable.Visible = False
                Me.pnlObjectProp.Visible = True
                If Not Me.radObjectProperty.Checked Then Me.radObjectProperty.Checked = True
        End Select

    End Sub

    Private Sub chkSaveResults_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveResults.CheckedChanged
        If Me.chkSaveResults.Checked Then
            Me.grpSave.Visible = True
        Else
            Me.grpSave.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons raise CheckedChanged on a switch; only the newly checked one acts, so the
    ''' unchecked one cannot overwrite m_SaveIn.
    ''' </summary>
    Private Sub radVariable_CheckedChanged(sender As Object, e As EventArgs) Handles radVariable.CheckedChanged
        If Me.radVariable.Checked Then
            m_SaveIn = VBScript.VBScriptAction_SaveResultIn.Variable
            ShowHide()
        End If
    End Sub

    Private Sub radProperty_CheckedChanged(sender As Object, e As EventArgs) Handles radObjectProperty.CheckedChanged
        If Me.radObjectProperty.Checked Then
            m_SaveIn = VBScript.VBScriptAction_SaveResultIn.ObjectProperty
            ShowHide()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies SaveIn once the form loads, including a value assigned before the control was
    ''' shown.
    ''' </summary>
    Private Sub VBScriptUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowHide()
    End Sub
End Class
End Namespace
