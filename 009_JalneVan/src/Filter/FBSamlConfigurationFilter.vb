Namespace Filter

	''' <summary>
	''' Lookup criteria for login configuration settings by ServiceProviderSettingId, ServiceName,
	''' IdentityProviderSettingId, Server or IdentityName. The IDs start at 0 and the text criteria
	''' at an empty string.
	''' </summary>
	<Serializable()> Public Class FBSamlConfigurationFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_ServiceProviderSettingId As Long = 0
		''' <summary>
		''' Setting ServiceName to Nothing replaces the empty-string start value, because the setter
		''' does no check, so a reader of this filter then gets Nothing rather than "".
		''' </summary>
		Private m_ServiceName As String = ""
		Private m_IdentityProviderSettingId As Long = 0
		Private m_Server As String = ""
		Private m_IdentityName As String = ""

#End Region

#Region " Public Properties "

		''' <summary>
		''' The property reads and writes m_ServiceProviderSettingId directly, so any Long,
		''' including a negative one, is stored and returned unchanged.
		''' </summary>
		Public Property ServiceProviderSettingId() As Long
			Get
				' Assigning to the property name sets the getter's return value, the same result
				' as Return m_ServiceProviderSettingId.
				ServiceProviderSettingId = m_ServiceProviderSettingId
			End Get
			Set(ByVal Value As Long)
				m_ServiceProviderSettingId = Value
			End Set
		End Property

		Public Property ServiceName() As String
			Get
				ServiceName = m_ServiceName
			End Get
			Set(ByVal Value As String)
				m_ServiceName = Value
			End Set
		End Property

		Public Property IdentityProviderSettingId() As Long
			Get
				IdentityProviderSettingId = m_IdentityProviderSettingId
			End Get
			Set(ByVal Value As Long)
				m_IdentityProviderSettingId = Value
			End Set
		End Property

		''' <summary>
		''' Server and IdentityName keep whatever text is set, like ServiceName, with no trimming or
		''' case change, so "Host " and "host" stay distinct values.
		''' </summary>
		Public Property Server() As String
			Get
				Server = m_Server
			End Get
			Set(ByVal Value As String)
				m_Server = Value
			End Set
		End Property

		Public Property IdentityName() As String
			Get
				IdentityName = m_IdentityName
			End Get
			Set(ByVal Value As String)
				m_IdentityName = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
