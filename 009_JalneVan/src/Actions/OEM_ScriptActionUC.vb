' Holds the settings for a script action: the script text and where its result is saved. The
' chosen save target lives in m_SaveIn. The SaveIn property, both radio handlers and Load all call
' ShowHide, which shows either the variable textbox or the object-property panel and checks the
' matching radio. Checking that radio raises its CheckedChanged handler, which sets the same value
' and calls ShowHide again; that second pass finds the radio already checked and stops.
Imports JalneVan.VBScript

Namespace Actions
Public Class OEM_ScriptActionUC

    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Whitespace-only text also fails. ErrorMessage is assigned only on failure, so on success the
    ''' caller's value is left as it was.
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
    ''' Defaults to Variable, so Load shows the variable textbox unless SaveIn was set earlier.
    ''' </summary>
    Private m_SaveIn As VBScript.VBScriptAction_SaveResultIn = VBScript.VBScriptAction_SaveResultIn.Variable

    Public Property SaveIn() As VBScript.VBScriptAction_SaveResultIn
        Get
            Return m_SaveIn
        End Get
        Set(ByVal value As VBScript.VBScriptAction_SaveResultIn)
            m_SaveIn = value
            Me.ShowHide()
        End Set
    End Property

    Private Sub ShowHide()
        ' A value matching neither case leaves visibility and radios unchanged.
        Select Case m_SaveIn
            Case VBScript.VBScriptAction_SaveResultIn.Variable
                txtDictionaryVariable.Visible = True
                pnlObjectProp.Visible = False
                If radVariable.Checked = False Then
                    radVariable.Checked = True
                End If
            Case VBScript.VBScriptAction_SaveResultIn.ObjectProperty
                txtDictionaryVariable.Visible = False
                pnlObjectProp.Visible = True
                If radObjectProperty.Checked = False Then
                    radObjectProperty.Checked = True
                End If
        End Select
    End Sub

    Private Sub chkSaveResults_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveResults.CheckedChanged
        ' The save group's visibility follows only this checkbox and is independent of m_SaveIn.
        If chkSaveResults.Checked = True Then
            grpSave.Visible = True
        Else
            grpSave.Visible = False
        End If
    End Sub

    Private Sub radVariable_CheckedChanged(sender As Object, e As EventArgs) Handles radVariable.CheckedChanged
        If radVariable.Checked = True Then
            Me.m_SaveIn = VBScript.VBScriptAction_SaveResultIn.Variable
            ShowHide()
        End If
    End Sub

    Private Sub radProperty_CheckedChanged(sender As Object, e As EventArgs) Handles radObjectProperty.CheckedChanged
        If radObjectProperty.Checked = True Then
            Me.m_SaveIn = VBScript.VBScriptAction_SaveResultIn.ObjectProperty
            ShowHide()
        End If
    End Sub

    ''' <summary>
    ''' Applies m_SaveIn once the control loads, whether it is the default or a value set through
    ''' SaveIn.
    ''' </summary>
    Private Sub VBScriptUC_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.ShowHide()
    End Sub
End Class
End Namespace
