' Serializable subclass of BaseFilter that carries a document identifier and a document comment
' identifier, both starting at 0. The getters use Return instead of assigning to the property
' name, which behaves the same.
Namespace Filter

	<Serializable()> Public Class DocumentCommentFilter
		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_DocumentCommentID As Long = 0
		Private m_DocumentID As Long = 0

#End Region

#Region " Public Properties "

		Public Property DocumentID() As Long
			Get
				Return m_DocumentID
			End Get
			Set(ByVal Value As Long)
				m_DocumentID = Value
			End Set
		End Property

		Public Property DocumentCommentID() As Long
			Get
				Return m_DocumentCommentID
			End Get
			Set(ByVal Value As Long)
				m_DocumentCommentID = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
