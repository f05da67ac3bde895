' Contract for a routing-rule term that computes a value from one argument and reports its
' evaluation type.
Imports JalneVan.Data
Imports JalneVan.EnterpriseDAL

Namespace Conditions
Public Interface ITerm
    Inherits IRoutingRulesBase

    Function Evaluate(ByVal Argument As Object) As Object
    Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

End Interface
End Namespace
