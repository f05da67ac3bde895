' Serializable subclass of BaseFilter that carries identifiers, a portal type and a name through
' plain get/set properties with no validation. The numeric fields start at 0 and the name at an
' empty string.
Namespace Filter

	<Serializable()> Public Class FormCategoryFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_FormCategoryID As Long = 0
		Private m_ProjectID As Long = 0
		Private m_EformID As Long = 0
		''' <summary>
		''' Starts as PortalType.Unknown, so a caller that never sets PortalType passes Unknown
		''' along.
		''' </summary>
		Private m_PortalType As FBEnumerations.PortalType = FBEnumerations.PortalType.Unknown
		Private m_Name As String = String.Empty

#End Region

#Region " Public Properties "

		Public Property FormCategoryID() As Long
			Get
				FormCategoryID = m_FormCategoryID
			End Get
			Set(ByVal Value As Long)
				m_FormCategoryID = Value
			End Set
		End Property

		Public Property ProjectID() As Long
			Get
				ProjectID = m_ProjectID
			End Get
			Set(ByVal Value As Long)
				m_ProjectID = Value
			End Set
		End Property

		Public Property EformID() As Long
			Get
				EformID = m_EformID
			End Get
			Set(ByVal Value As Long)
				m_EformID = Value
			End Set
		End Property

		Public Property PortalType() As FBEnumerations.PortalType
			Get
				PortalType = m_PortalType
			End Get
			Set(ByVal Value As FBEnumerations.PortalType)
				m_PortalType = Value
			End Set
		End Property

		Public Property Name() As String
			Get
				Name = m_Name
			End Get
			Set(ByVal Value As String)
				m_Name = Value
			End Set
		End Property


#End Region

	End Class

End Namespace
