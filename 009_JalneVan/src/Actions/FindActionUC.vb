' Provides a validating control whose check accepts every state without reporting errors.
Namespace Actions
Public Class FindActionUC
	Implements IDataValidatingUserConrol

	Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
		' ErrorMessage is never assigned, so the caller's variable keeps its prior value.
		Return True
	End Function
End Class
End Namespace
