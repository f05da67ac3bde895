Namespace Actions
''' <summary>
''' The older VBScript action: runs Script as VBScript and may keep its result, set up with
''' VBScriptUC. The process designer shows it as a ScriptAction of type VBScript.
''' </summary>
Public Class VBScript
    Inherits OEM_ScriptAction

    ''' <summary>
    ''' These are the choices for SaveIn. ConfigSave stores them together with the variable name,
    ''' the property name and the object name.
    ''' </summary>
    Public Enum VBScriptAction_SaveResultIn
        Variable
        ObjectProperty
    End Enum

    Public Sub New()
        ' ScriptType is fixed at construction, so every instance of this class runs as VBScript.
        ScriptType = FBEnumerations.RoutingRule_ScriptType.VBScript
    End Sub

    ''' <summary>
    ''' Script is an alias of the inherited ScriptText. Setting either one changes the same value.
    ''' </summary>
    Public Property Script() As String
        Get
            Return ScriptText
        End Get
        Set(ByVal value As String)
            ScriptText = value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Any other control type is ignored, and the call still reports success with the settings
        ' left unchanged.
        If TypeOf UC Is VBScriptUC Then
            Dim ctl As VBScriptUC = UC
            ScriptText = ctl.txtScript.Text
            SaveResult = ctl.chkSaveResults.Checked
            SaveIn = ctl.SaveIn
            VariableName = ctl.txtDictionaryVariable.Text
            PropertyName = ctl.txtProperty.Text
            ObjectName = ctl.txtObjectName.Text
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim ctl As New VBScriptUC
        ctl.txtScript.Text = ScriptText
        ctl.chkSaveResults.Checked = SaveResult
        ' SaveIn goes through VBScriptUC's own property, matching the way ConfigSave reads it
        ' back.
        ctl.SaveIn = SaveIn
        ctl.txtDictionaryVariable.Text = VariableName
        ctl.txtObjectName.Text = ObjectName
        ctl.txtProperty.Text = PropertyName
        Return ctl
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_VBScript_Update
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "VBScript"
        End Get
    End Property
End Class
End Namespace
