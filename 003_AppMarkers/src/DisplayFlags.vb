' Holds position and width counters that start at zero and stay there: every setter is private and
' nothing in the class writes to them after Inicializar.
Partial Public NotInheritable Class DisplayFlags

	Private __inicio As Int32
	Private __rastrear As Boolean
	Private __hacia_cola As Int32
	Private __hacia_cabeza As Int32
	Private __posicion As Int32
	Private __modificado As Boolean
	Public Sub New()
		MyClass.Inicializar()
	End Sub
	''' <summary>
	''' Sets each field to zero or False.
	''' </summary>
	Private Sub Inicializar()
		MyClass.__inicio = 0
		MyClass.__rastrear = False
		MyClass.__hacia_cola = 0
		MyClass.__hacia_cabeza = 0
		MyClass.__posicion = 0
		MyClass.__modificado = False
	End Sub
	Public Property Modificado() As Boolean
		Get
			Return MyClass.__modificado
		End Get
		Private Set(ByVal Value As Boolean)
			MyClass.__modificado = Value
		End Set
	End Property

	Public Property Rastrear() As Boolean
		Get
			Return MyClass.__rastrear
		End Get
		Private Set(ByVal value As Boolean)
			MyClass.__rastrear = value
		End Set
	End Property
	Public Property Inicio() As Int32
		Get
			Return MyClass.__inicio
		End Get
		Private Set(ByVal Value As Int32)
			MyClass.__inicio = Value
		End Set
	End Property
	''' <summary>Obtiene la posición actual</summary>
	Public Property Posicion() As Int32
		Get
			Return MyClass.__posicion
		End Get
		Private Set(ByVal Value As Int32)
			MyClass.__posicion = Value
		End Set
	End Property
	''' <summary>
	''' Returns the __hacia_cola field, not a separately named gap field.
	''' </summary>
	Public Property GapWidth() As Int32
		Get
			Return MyClass.__hacia_cola
		End Get
		Private Set(ByVal Value As Int32)
			MyClass.__hacia_cola = Value
		End Set
	End Property
	Public Property MarginWidth() As Int32
		Get
			Return MyClass.__hacia_cabeza
		End Get
		Private Set(ByVal Value As Int32)
			MyClass.__hacia_cabeza = Value
		End Set
	End Property
End Class
