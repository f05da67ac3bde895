' Routing-rule condition contract: Evaluate takes no arguments and answers True or False.
Imports JalneVan.EnterpriseDAL

Public Interface ICondition
    Inherits IRoutingRulesBase

    Function Evaluate() As Boolean

End Interface
