' Serializable subclass of BaseFilter whose properties read and write private fields directly,
' with no validation. The identifiers start at 0 and the logged date at a fixed 1990 value.
Namespace Filter

	<Serializable()>
	Public Class DevKeyMonitoringFilter
		Inherits BaseFilter

#Region " Public Member Declarations "

		Private _devKeyMonitoringId As Long = 0
		Private _etityTypeId As Long = 0
		Private _entityId As Long = 0
		Private _actionId As Long = 0
		''' <summary>
		''' The string literal is converted to a Date when the field is initialised, so a new
		''' instance reports 1 January 1990 rather than Date.MinValue until DateLogged is set.
		''' </summary>
		Private _dateLogged As Date = "1/1/1990"

#End Region

#Region " Public Properties "
		Public Property DevKeyMonitoringID() As Long
			Get
				DevKeyMonitoringID = _devKeyMonitoringId
			End Get
			Set(ByVal Value As Long)
				_devKeyMonitoringId = Value
			End Set
		End Property

		Public Property EntityTypeID() As Long
			Get
				' The backing field keeps the spelling _etityTypeId. Renaming it would change the
				' field name that binary serialization of this Serializable class records.
				EntityTypeID = _etityTypeId
			End Get
			Set(ByVal Value As Long)
				_etityTypeId = Value
			End Set
		End Property

		Public Property EntityID() As Long
			Get
				EntityID = _entityId
			End Get
			Set(ByVal Value As Long)
				_entityId = Value
			End Set
		End Property

		Public Property ActionID() As Long
			Get
				ActionID = _actionId
			End Get
			Set(ByVal Value As Long)
				_actionId = Value
			End Set
		End Property

		Public Property DateLogged() As Date
			Get
				DateLogged = _dateLogged
			End Get
			Set(ByVal Value As Date)
				_dateLogged = Value
			End Set
		End Property

#End Region

	End Class

End Namespace
