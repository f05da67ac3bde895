Option Strict Off
Option Explicit On

''' <summary>
''' Stand-in for the hardware licence key (dongle) reader. This machine has no dongle, so none is ever
''' attached and there is no serial number: the dongle licence path is never offered and nothing is
''' licensed through it.
''' </summary>
Public Module DongleFunctions

    ''' <summary>SMTP port handed to the e-mail event (the port the event itself defaults to).</summary>
    Public Port As Integer = 25

    Public Function DongleAttached() As Boolean
        Return False
    End Function

    Public Function DongleSerialNumber() As Integer
        Return 0
    End Function

End Module
