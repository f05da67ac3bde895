' Exposes a single settable byte array property on any implementing type.
Namespace Interfaces
Public Interface IBinaryData
    Property BinaryData() As Byte()
End Interface
End Namespace
