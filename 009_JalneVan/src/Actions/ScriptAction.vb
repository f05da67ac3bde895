Namespace Actions
''' <summary>
''' Runs a PowerShell or VBScript script and may keep its result (see OEM_ScriptAction), set up
''' with ScriptActionUC.
''' </summary>
Public Class ScriptAction
    Inherits OEM_ScriptAction

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Any other control type is ignored and all earlier settings are kept.
        If TypeOf UC Is ScriptActionUC Then
            Dim ctl As ScriptActionUC = UC
            ScriptText = ctl.txtScript.Text
            ' The script type is stored as the list's selected index. The order of the list
            ' entries must therefore follow the numbering of RoutingRule_ScriptType, and no
            ' selection gives -1.
            ScriptType = ctl.cmbScriptType.SelectedIndex
            SaveResult = ctl.chkSaveResults.Checked
            SaveIn = ctl.SaveIn
            VariableName = ctl.txtDictionaryVariable.Text
            PropertyName = ctl.txtProperty.Text
            ObjectName = ctl.txtObjectName.Text
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ' A script type that was never set is shown as PowerShell. This also changes the stored
        ' ScriptType before the screen opens.
        If ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown Then ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell
        Dim ctl As New ScriptActionUC
        ' The same index mapping is used in reverse, so the stored type selects its list entry by
        ' position.
        ctl.cmbScriptType.SelectedIndex = ScriptType
        ctl.txtScript.Text = ScriptText
        ctl.chkSaveResults.Checked = SaveResult
        ctl.SaveIn = SaveIn
        ctl.txtDictionaryVariable.Text = VariableName
        ctl.txtObjectName.Text = ObjectName
        ctl.txtProperty.Text = PropertyName
        Return ctl
    End Function
End Class
End Namespace
