' Serializable subclass of BaseFilter holding identifiers plus a token as plain pass-through
' properties. Three of the numeric fields start at -999 and the other two at 0, so a caller sees
' different defaults depending on the property.
Imports Core.Models

Namespace Filter

	<Serializable()> Public Class ExternalDocumentFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_ExternalDocumentID As Long = 0
		''' <summary>
		''' This field, FileID and SecurityUser start at -999, while ExternalDocumentID and UserID
		''' start at 0.
		''' </summary>
		Private m_DocumentID As Long = -999
		Private m_UserID As Long = 0
		Private m_FileID As Long = -999
		Private m_SecurityUser As Long = -999

#End Region

#Region " Public Properties "

		Public Property ExternalDocumentID() As Long
			Get
				Return m_ExternalDocumentID
			End Get
			Set(ByVal Value As Long)
				m_ExternalDocumentID = Value
			End Set
		End Property

		Public Property DocumentID() As Long
			Get
				Return m_DocumentID
			End Get
			Set(ByVal Value As Long)
				m_DocumentID = Value
			End Set
		End Property

		Public Property UserID() As Long
			Get
				Return m_UserID
			End Get
			Set(ByVal Value As Long)
				m_UserID = Value
			End Set
		End Property

		Public Property FileID() As Long
			Get
				Return m_FileID
			End Get
			Set(ByVal Value As Long)
				m_FileID = Value
			End Set
		End Property

		Public Property SecurityUser() As Long
			Get
				Return m_SecurityUser
			End Get
			Set(ByVal Value As Long)
				m_SecurityUser = Value
			End Set
		End Property

		''' <summary>
		''' Auto-implemented with no initializer, so Token is Nothing, not an empty string, until it
		''' is assigned.
		''' </summary>
		Public Property Token As String

#End Region

	End Class

End Namespace
