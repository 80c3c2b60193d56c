''' <summary>Datos generales de la aplicación</summary>
Friend Module datosGenerales
	''' <summary>Indica si el equipo tiene conexión de red</summary>
	Friend ReadOnly Property avInternet() As Boolean
		Get
			Return My.Computer.Network.IsAvailable
		End Get
	End Property
End Module
