''' <summary>
''' Validation contract for user controls: it returns a Boolean and can pass back an error message
''' by reference.
''' </summary>
Public Interface IDataValidatingUserConrol
    Function DataValidate(ByRef ErrorMessage As String) As Boolean

End Interface
