' Serializable subclass of BaseFilter that declares no fields or properties of its own.
Namespace Filter

	<Serializable()>
	Public Class DevKeyFilter
		Inherits BaseFilter

#Region " Public Member Declarations "


#End Region

#Region " Public Properties "


#End Region

	End Class

End Namespace
