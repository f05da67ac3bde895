' Exposes a routing-rule loop option that describes how the context changes.
Imports JalneVan.EnterpriseDAL

Namespace Conditions
Public Interface ITermContextHelpers
    Property ContextChangeType As FBEnumerations.RoutingRule_LoopOptionEnum
End Interface
End Namespace
