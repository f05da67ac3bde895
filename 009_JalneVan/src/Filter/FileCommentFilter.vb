' Serializable subclass of BaseFilter holding a file identifier and a file comment identifier,
' both plain pass-through properties that start at 0.
Namespace Filter

	<Serializable()> Public Class FileCommentFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_FileCommentID As Long = 0
		Private m_FileID As Long = 0

#End Region

#Region " Public Properties "

		Public Property FileID() As Long
			Get
				FileID = m_FileID
			End Get
			Set(ByVal Value As Long)
				m_FileID = Value
			End Set
		End Property

		Public Property FileCommentID() As Long
			Get
				FileCommentID = m_FileCommentID
			End Get
			Set(ByVal Value As Long)
				m_FileCommentID = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
