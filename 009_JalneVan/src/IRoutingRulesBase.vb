' Shared base for the routing-rule conditions, actions and terms that inherit it. Each one
' supplies a WinForms configuration screen and saves from that control. Each also validates with a
' message and exposes context, order, descriptions and a 16x16 image.
Imports System.Windows.Forms
Imports JalneVan.Data
Imports JalneVan.EnterpriseDAL
Public Interface IRoutingRulesBase

    Function ConfigScreen() As UserControl
    Function ConfigSave(ByVal UC As UserControl) As Boolean
    Function Validate(ByRef message As String) As Boolean

    Property Context As RoutingRuleContext
    Property Order As Integer
    ReadOnly Property ShortDescription As String
    ReadOnly Property LongDescription As String
    ReadOnly Property Image16x16 As Bitmap

End Interface
