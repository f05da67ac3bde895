' Declares one parameterless Sub, GetDataSetWrapper, with no result.
Namespace Interfaces
Public Interface IGetDataSetWrapper
    Sub GetDataSetWrapper()
End Interface
End Namespace
