' Serializable subclass of BaseFilter with two plain pass-through properties: a numeric identifier
' that starts at 0 and a name that starts as an empty string.
Namespace Filter

	<Serializable()> Public Class DataTypeFilter

		Inherits BaseFilter

#Region " Public Member Declarations "

		Private m_DataTypeID As Long = 0
		Private m_Name As String = String.Empty

#End Region

#Region " Public Properties "

		Public Property DataTypeID() As Long
			Get
				DataTypeID = m_DataTypeID
			End Get
			Set(ByVal Value As Long)
				m_DataTypeID = Value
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
