' Serializable subclass of BaseFilter that stores relationship values as plain pass-through
' properties with no validation. Identifiers are Long and the two flag-like values are Integer,
' all starting at 0, and the name starts as an empty string.
Namespace Filter

	<Serializable()> Public Class FileCopyRelationshipFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_FileCopyRelationshipID As Long = 0
		Private m_Name As String = ""
		Private m_MatchedProjectID As Long = 0
		Private m_CopyRelatedFiles As Integer = 0
		Private m_RelationshipType As Integer = 0
		''' <summary>
		''' Declared as an auto-property inside the field region and typed Integer, whereas
		''' MatchedProjectID is Long, so a Long value outside the Integer range cannot be stored
		''' here.
		''' </summary>
		Public Property ProjectID As Integer = 0

#End Region

#Region " Public Properties "

		Public Property FileCopyRelationshipID() As Long
			Get
				FileCopyRelationshipID = m_FileCopyRelationshipID
			End Get
			Set(ByVal Value As Long)
				m_FileCopyRelationshipID = Value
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

		Public Property MatchedProjectID() As Long
			Get
				MatchedProjectID = m_MatchedProjectID
			End Get
			Set(ByVal Value As Long)
				m_MatchedProjectID = Value
			End Set
		End Property

		Public Property CopyRelatedFiles() As Integer
			Get
				CopyRelatedFiles = m_CopyRelatedFiles
			End Get
			Set(ByVal Value As Integer)
				m_CopyRelatedFiles = Value
			End Set
		End Property

		Public Property RelationshipType() As Integer
			Get
				RelationshipType = m_RelationshipType
			End Get
			Set(ByVal Value As Integer)
				m_RelationshipType = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
