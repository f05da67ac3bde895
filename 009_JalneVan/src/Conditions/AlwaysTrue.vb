' A condition that always holds: Evaluate, Validate and ConfigSave each return True and leave
' their arguments untouched, so rules using it fire their actions every time. ConfigScreen hands
' out a fresh AlwaysTrueUC, which has nothing to validate, and ToString shows the short
' description from the resources.
Namespace Conditions
Public Class AlwaysTrue
    Inherits Condition

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ' A new control is built on each call, and it shares no state with this condition.
        Dim thisUC As New AlwaysTrueUC
        Return thisUC
    End Function

    Public Overrides Function Evaluate() As Boolean
        Return True
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue

        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Sets the condition to always evaluate as true.  Used to allow actions to always fire off."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return My.Resources.Routing_Rules_String25
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0}", Me.ShortDescription)
    End Function
End Class
End Namespace
