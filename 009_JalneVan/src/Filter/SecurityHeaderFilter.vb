' Serializable subclass of BaseFilter whose four properties are plain get/set wrappers over
' private fields. The identifier starts at 0, the two strings start empty and the header type
' starts as Unknown.
Namespace Filter

	<System.Serializable()>
	Public Class SecurityHeaderFilter
		Inherits BaseFilter

#Region " Private "

		Private _securityHeaderId As Long = 0
		Private _name As String = String.Empty
		Private _value As String = String.Empty
		''' <summary>
		''' Starts as SecurityHeaderType.Unknown, so an unset Type is carried as Unknown.
		''' </summary>
		Private _type As FBEnumerations.SecurityHeaderType = FBEnumerations.SecurityHeaderType.Unknown

#End Region

#Region " Public Properties "

		Public Property SecurityHeaderID As Long
			Get
				Return _securityHeaderId
			End Get
			Set(ByVal Value As Long)
				_securityHeaderId = Value
			End Set
		End Property

		Public Property Name As String
			Get
				Return _name
			End Get
			Set(ByVal Value As String)
				_name = Value
			End Set
		End Property

		Public Property Value As String
			Get
				Return _value
			End Get
			Set(ByVal newValue As String)
				' The setter parameter is called newValue because Value is already the property's
				' own name here.
				_value = newValue
			End Set
		End Property

		Public Property Type As FBEnumerations.SecurityHeaderType
			Get
				Return _type
			End Get
			Set(ByVal Value As FBEnumerations.SecurityHeaderType)
				_type = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
