' Serializable subclass of BaseFilter that only stores values. Every property reads or writes its
' own private field with no validation, conversion or side effects. The numeric fields start at 0,
' so a new instance reports 0 for anything a caller never set.
Namespace Filter

	<Serializable()> Public Class AnonFormHistFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_AnonFormHistID As Long = 0
		''' <summary>
		''' The visit identifier is text, unlike the numeric identifiers around it, and starts as an
		''' empty string rather than Nothing.
		''' </summary>
		Private m_AnonVisitID As String = ""
		Private m_EformID As Long = 0
		Private m_Status As Long = 0
		Private m_DocumentID As Long = 0

#End Region

#Region " Public Properties "

		Public Property AnonFormHistID() As Long
			Get
				AnonFormHistID = m_AnonFormHistID
			End Get
			Set(ByVal Value As Long)
				m_AnonFormHistID = Value
			End Set
		End Property

		Public Property AnonVisitID() As String
			Get
				AnonVisitID = m_AnonVisitID
			End Get
			Set(ByVal Value As String)
				m_AnonVisitID = Value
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

		Public Property Status() As Long
			Get
				Status = m_Status
			End Get
			Set(ByVal Value As Long)
				m_Status = Value
			End Set
		End Property

		Public Property DocumentID() As Long
			Get
				DocumentID = m_DocumentID
			End Get
			Set(ByVal Value As Long)
				m_DocumentID = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
