' Serializable subclass of BaseFilter whose properties pass values straight to and from private
' fields, so whatever a caller assigns is kept as is. Most fields start at 0 or an empty string;
' the exceptions are noted on the fields.
Namespace Filter

	<Serializable()> Public Class AnonVisitFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_AnonVisitID As String = ""
		Private m_Email As String = ""
		Private m_HashPassword As String = ""
		Private m_Type As Long = 0
		''' <summary>
		''' Starts at -999 instead of the 0 used by the other numeric fields, so an untouched FileID
		''' can be told apart from one set to 0.
		''' </summary>
		Private m_FileID As Long = -999
		''' <summary>
		''' Held as a String but exposed through a Long property, so each get and set goes through
		''' Visual Basic's implicit string-to-number conversion; the initializer 0 is stored as the
		''' text "0".
		''' </summary>
		Private m_RoutePathID As String = 0
		Private m_Status As Long = 0

#End Region

#Region " Public Properties "

		Public Property AnonVisitID() As String
			Get
				AnonVisitID = m_AnonVisitID
			End Get
			Set(ByVal Value As String)
				m_AnonVisitID = Value
			End Set
		End Property

		Public Property Email() As String
			Get
				Email = m_Email
			End Get
			Set(ByVal Value As String)
				m_Email = Value
			End Set
		End Property

		Public Property HashPassword() As String
			Get
				HashPassword = m_HashPassword
			End Get
			Set(ByVal Value As String)
				m_HashPassword = Value
			End Set
		End Property

		Public Property Type() As Long
			Get
				Type = m_Type
			End Get
			Set(ByVal Value As Long)
				m_Type = Value
			End Set
		End Property

		Public Property FileID() As Long
			Get
				FileID = m_FileID
			End Get
			Set(ByVal Value As Long)
				m_FileID = Value
			End Set
		End Property

		Public Property RoutePathID() As Long
			Get
				RoutePathID = m_RoutePathID
			End Get
			Set(ByVal Value As Long)
				m_RoutePathID = Value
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

#End Region

	End Class

End Namespace
