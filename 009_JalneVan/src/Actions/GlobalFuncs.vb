Namespace Actions
''' <summary>
''' Puts the process's global script functions on the dictionary under "GlobalFunctions", where
''' the scripting evaluators add them before running a script.
''' </summary>
Public Class GlobalFuncs
    Inherits Action

    Private m_Functions As String
    Public Property Functions() As String
        Get
            Return m_Functions
        End Get
        Set(ByVal value As String)
            m_Functions = value
        End Set
    End Property

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' Without a dictionary there is nowhere to put the functions, so the rule fails with an
        ' error instead of running on without them.
        If Context.Dictionary Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & ShortDescription & ": " & My.Resources.Routing_Rules_String16)
        ' Each run overwrites the key, so a later run of this action replaces functions set
        ' earlier. An unset text stores Nothing.
        Context.Dictionary("GlobalFunctions") = m_Functions
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Any other control type is ignored and the stored functions are kept unchanged.
        If TypeOf UC Is GlobalFuncsUC Then m_Functions = CType(UC, GlobalFuncsUC).txtFunctions.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New GlobalFuncsUC
        ' The screen is prefilled from the stored text, so ConfigSave only writes back what was
        ' edited.
        uc.txtFunctions.Text = m_Functions
        Return uc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_GlobalFuncs
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Global script functions that scripts of this process may call."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Global Functions"
        End Get
    End Property
End Class
End Namespace
