' Declares a component that is initialised with a BaseBusiness and returns a Boolean for success.
Imports JalneVan.Business

Namespace Interfaces
Public Interface iBusinessEvent
    Function Init(ByVal FBBusiness As JalneVan.Business.BaseBusiness) As Boolean
End Interface
End Namespace
