' Raises log messages with a level, and errors with a number, message and level.
Imports FREngine

Public Interface ILog
    Event Log_Event(ByVal Message As String, ByVal Level As Int32)
    Event Error_Event(ByVal ErrorNumber As Integer, ByVal ErrorMessage As String, ByVal Level As Integer)
End Interface
