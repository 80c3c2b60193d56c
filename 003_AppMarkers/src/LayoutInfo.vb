Imports Autodesk.AutoCAD.DatabaseServices

Partial Public NotInheritable Class LayoutInfo
	''' <summary>
	''' Per-layout state, all reset by Inicializar; the properties below return these fields
	''' directly.
	''' </summary>
	Private __administrador As LayoutManager
	Private __layout As Autodesk.AutoCAD.DatabaseServices.Layout
	Private __bloque As BlockTableRecord
	Private __numero As Integer
	Private __seleccionado As Boolean
	Private __modificado As Boolean
	Private __nombre_hoja As String
	Private __id_bloque As ObjectId
	Private __visible As Boolean
	''' <summary>
	''' Viewport hands out this same object rather than a copy, so changes made through it reach
	''' whatever the field refers to.
	''' </summary>
	Private __viewport As Viewport
	Private __activo As Boolean
	Private __indice As Integer
	Private __object_id As ObjectId
	Private __nombre As String
	Public Sub New()
		' Inicializar sets the starting state. Every property here is read-only, so values
		' change only inside this class.
		Me.Inicializar()
	End Sub
	''' <summary>
	''' Reference fields start as Nothing, ObjectId fields as ObjectId.Null, numbers at 0 and flags
	''' False, so a new instance holds no layout and no names.
	''' </summary>
	Private Sub Inicializar()
		MyClass.__administrador = Nothing
		MyClass.__layout = Nothing
		MyClass.__bloque = Nothing
		MyClass.__numero = 0
		MyClass.__seleccionado = False
		MyClass.__modificado = False
		MyClass.__nombre_hoja = Nothing
		MyClass.__id_bloque = ObjectId.Null
		MyClass.__visible = False
		MyClass.__viewport = Nothing
		MyClass.__activo = False
		MyClass.__indice = 0
		MyClass.__object_id = ObjectId.Null
		MyClass.__nombre = Nothing
	End Sub
	''' <summary>
	''' Nombre and NombreHoja come from separate fields, and both are Nothing until set inside the
	''' class.
	''' </summary>
	Public ReadOnly Property Nombre() As String
		Get
			Return MyClass.__nombre
		End Get
	End Property
	Public ReadOnly Property NombreHoja() As String
		Get
			Return MyClass.__nombre_hoja
		End Get
	End Property
	Public ReadOnly Property Numero() As Integer
		Get
			Return MyClass.__numero
		End Get
	End Property
	Public ReadOnly Property Seleccionado() As Boolean
		Get
			Return MyClass.__seleccionado
		End Get
	End Property
	''' <summary>
	''' Reads the Layout object on every call and throws NullReferenceException unless __layout
	''' is set. The other properties return stored fields.
	''' </summary>
	Public ReadOnly Property OrdenPestana() As Integer
		Get
			Return MyClass.__layout.TabOrder
		End Get
	End Property
	Public ReadOnly Property Modificado() As Boolean
		Get
			Return MyClass.__modificado
		End Get
	End Property
	''' <summary>
	''' A new instance returns ObjectId.Null, so compare against it before opening the object.
	''' </summary>
	Public ReadOnly Property ObjectId() As ObjectId
		Get
			Return MyClass.__object_id
		End Get
	End Property
	Public ReadOnly Property IsVisible() As Boolean
		Get
			Return MyClass.__visible
		End Get
	End Property
	Public ReadOnly Property IsActive() As Boolean
		Get
			Return MyClass.__activo
		End Get
	End Property
	''' <summary>
	''' Nothing on a new instance, so check it before use.
	''' </summary>
	Public ReadOnly Property Viewport() As Viewport
		Get
			Return MyClass.__viewport
		End Get
	End Property
End Class
