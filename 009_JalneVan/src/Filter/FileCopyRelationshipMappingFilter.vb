' Serializable subclass of BaseFilter with four Long identifiers, each a plain get/set over its
' own private field that starts at 0. The properties do no validation and have no side effects, so
' a caller can set any combination of them.
Namespace Filter

	<Serializable()> Public Class FileCopyRelationshipMappingFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_FileCopyRelationshipMappingID As Long = 0
		Private m_FileCopyRelationshipID As Long = 0
		Private m_MatchedProjectFieldID As Long = 0
		Private m_ParentProjectFieldID As Long = 0

#End Region

#Region " Public Properties "

		Public Property FileCopyRelationshipMappingID() As Long
			Get
				FileCopyRelationshipMappingID = m_FileCopyRelationshipMappingID
			End Get
			Set(ByVal Value As Long)
				m_FileCopyRelationshipMappingID = Value
			End Set
		End Property

		Public Property FileCopyRelationshipID() As Long
			Get
				FileCopyRelationshipID = m_FileCopyRelationshipID
			End Get
			Set(ByVal Value As Long)
				m_FileCopyRelationshipID = Value
			End Set
		End Property

		Public Property MatchedProjectFieldID() As Long
			Get
				MatchedProjectFieldID = m_MatchedProjectFieldID
			End Get
			Set(ByVal Value As Long)
				m_MatchedProjectFieldID = Value
			End Set
		End Property

		Public Property ParentProjectFieldID() As Long
			Get
				ParentProjectFieldID = m_ParentProjectFieldID
			End Get
			Set(ByVal Value As Long)
				m_ParentProjectFieldID = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
