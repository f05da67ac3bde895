' Routing-rule action contract: Execute runs the action and returns a RoutingRuleResult.
Imports JalneVan.Data
Imports JalneVan.EnterpriseDAL

Public Interface IAction
    Inherits IRoutingRulesBase


    Function Execute() As FBEnumerations.RoutingRuleResult

End Interface
