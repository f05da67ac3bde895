' Serializable subclass of BaseFilter with three auto-properties: an identifier defaulting to 0
' and two empty strings.
Namespace Filter
	<Serializable()>
	Public Class IPAddressRangeFilter
		Inherits BaseFilter

#Region " Public Member Declarations "

		Public Property IPAddressRangeID As Long = 0
		Public Property StartIP As String = String.Empty
		Public Property EndIP As String = String.Empty

#End Region

	End Class
End Namespace
