' Provides the editing controls for a script action: validation rejects a blank script, and the
' SaveIn value decides which result-saving control is shown. The SaveIn setter, both radio
' handlers and Load all route through ShowHide, which keeps the radio selection and visibility in
' step with m_SaveIn.
Namespace Actions
Public Class ScriptActionUC
    Implements IDataValidatingUserConrol

    'DataValidate returns true, if everything is ok.
    'If false, it returns an Errormessage explaining the error
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' A script made only of spaces or line breaks also fails.
        If String.IsNullOrWhiteSpace(Me.txtScript.Text) Then
            ErrorMessage = "Script cannot be empty."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Defaults to Variable, so the variable text box shows until SaveIn or a radio button changes
    ''' it.
    ''' </summary>
    Dim m_SaveIn As VBScript.VBScriptAction_SaveResultIn = VBScript.VBScriptAction_SaveResultIn.Variable
    'Property SaveIn
    Public Property SaveIn() As VBScript.VBScriptAction_SaveResultIn
        Get
            Return m_SaveIn
        End Get
        Set(ByVal value As VBScript.VBScriptAction_SaveResultIn)
            m_SaveIn = value
            ShowHide()
        End Set
    End Property

    'Should the Result Save Controls be visible
    Private Sub ShowHide()
        Select Case m_SaveIn
            Case VBScript.VBScriptAction_SaveResultIn.Variable
                Me.txtDictionaryVariable.Visible = True
                Me.pnlObjectProp.Visible = False
                ' Setting Checked raises radVariable_CheckedChanged, which calls ShowHide again;
                ' this guard stops the loop there.
                If Not Me.radVariable.Checked Then Me.radVariable.Checked = True
            Case VBScript.VBScriptAction_SaveResultIn.ObjectProperty
                Me.txtDictionaryVariable.Visible = False
                Me.pnlObjectProp.Visible = True
                If Not Me.radObjectProperty.Checked Then Me.radObjectProperty.Checked = True
        End Select
    End Sub

    'Show the Results Save Controls, if Results should be saved
    Private Sub chkSaveResults_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveResults.CheckedChanged
        If Me.chkSaveResults.Checked Then
            Me.grpSave.Visible = True
        Else
            Me.grpSave.Visible = False
        End If
    End Sub

    Private Sub radVariable_CheckedChanged(sender As Object, e As EventArgs) Handles radVariable.CheckedChanged
        ' CheckedChanged also fires when a button is unchecked, so only the newly selected button
        ' updates m_SaveIn.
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
    ''' Applies the default value or one set before loading.
    ''' </summary>
    Private Sub VBScriptUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowHide()
    End Sub
End Class
End Namespace
