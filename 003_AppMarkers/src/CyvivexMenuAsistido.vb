Imports System.Windows.Forms

'''<summary>Componente que contiene el menú contextual administrado</summary>
Public NotInheritable Class ContextMenuComponents
	Inherits System.ComponentModel.Component
	Friend ReadOnly acManagedContextMenu As New ContextMenuStrip()
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then MyClass.acManagedContextMenu.Dispose()
		MyBase.Dispose(disposing)
	End Sub
End Class
'''<summary>Menú contextual asistido</summary>
Public NotInheritable Class ContextMenuHost
	Private __control_contexto As ContextMenuComponents
	Private __menu As ContextMenuStrip
	Private __closed_reason As ToolStripDropDownCloseReason
	Private __clicked_reason As Integer
	Private __texto As String
	Public Sub New()
		' ClickedReason reads 0 until a selection is recorded. Texto stays Nothing and
		' ClosedReason keeps the enum default until they are set.
		MyClass.__clicked_reason = 0
		MyClass.__control_contexto = New ContextMenuComponents
		MyClass.__menu = Me.__control_contexto.acManagedContextMenu
		' Items from the designer menu are removed here, so every host starts with an empty
		' menu.
		MyClass.__menu.Items.Clear()
	End Sub
	''' <summary>Devuelve la opción asociada al click en el menú contextual</summary>
	Public ReadOnly Property ClickedReason() As Integer
		Get
			Return MyClass.__clicked_reason
		End Get
	End Property
	''' <summary>Obtiene el texto del elemento de menú activo</summary>
	Public ReadOnly Property Texto() As String
		Get
			Return MyClass.__texto
		End Get
	End Property
	''' <summary>
	''' Devuelve la acción asociada al cerrar el menú contextual
	''' </summary>
	Public ReadOnly Property ClosedReason() As ToolStripDropDownCloseReason
		Get
			Return MyClass.__closed_reason
		End Get
	End Property
End Class
'''<summary>Punto del menú contextual</summary>
Partial Public NotInheritable Class MenuEntry

	Private __punto As MenuItemFlags = Nothing
	Private __etiqueta As String
	Private __identificador As Int32
	Private __elemento As ToolStripMenuItem
	Private __imagen As Image
	''' <summary>
	''' Hidden so that every entry has a label and an identifier.
	''' </summary>
	Private Sub New()

	End Sub
	''' <summary>
	'''	Crea un punto clicable dentro del menú
	''' </summary>
	''' <param name="etiqueta">Etiqueta del nuevo punto del menú</param>
	''' <param name="identificador">Identificador del punto de menú</param>
	Public Sub New(ByVal etiqueta As String, ByVal identificador As Int32)
		' Without a MenuItemFlags argument, __punto keeps its initial Nothing, which Punto
		' converts with CInt.
		MyClass.__etiqueta = etiqueta
		MyClass.__identificador = identificador
		' The fields are assigned before CrearPunto so that it can use them. Texto, Imagen and
		' Color use __elemento and throw NullReferenceException unless CrearPunto has set it.
		Me.CrearPunto()
	End Sub
	''' <summary>Crea un punto clicable dentro del menú</summary>
	''' <param name="etiqueta">Nombre del nuevo punto del menú</param>
	''' <param name="identificador">Identificador del punto de menú</param>
	''' <param name="punto">Punto del Menú</param>
	Public Sub New(ByVal etiqueta As String, ByVal identificador As Int32, ByVal punto As MenuItemFlags)
		MyClass.__punto = punto
		MyClass.__etiqueta = etiqueta
		MyClass.__identificador = identificador
		Me.CrearPunto()
	End Sub
	''' <summary>Construye el elemento de menú con la etiqueta como texto y el identificador como Tag</summary>
	Private Sub CrearPunto()
		MyClass.__elemento = New ToolStripMenuItem(MyClass.__etiqueta)
		MyClass.__elemento.Tag = MyClass.__identificador
	End Sub
	''' <summary>Obtiene o define el texto del elemento de Menú</summary>
	Public Property Texto() As String
		Get
			Return MyClass.Elemento.Text
		End Get
		Set(ByVal Value As String)
			MyClass.Elemento.Text = Value
		End Set
	End Property
	''' <summary>Obtiene o define la imagen del elemento de Menú</summary>
	Public Property Imagen() As Image
		Get
			Return MyClass.__elemento.Image
		End Get
		Set(ByVal Value As Image)
			MyClass.__elemento.Image = Value
		End Set
	End Property
	''' <summary>Obtiene o define el color del fondo del elemento del menú</summary>
	Public Property Color() As System.Drawing.Color
		Get
			Return MyClass.__elemento.BackColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			MyClass.__elemento.BackColor = Value
		End Set
	End Property
	''' <summary>Obtiene el elemento de menú construido</summary>
	Public ReadOnly Property Elemento() As ToolStripMenuItem
		Get
			Return MyClass.__elemento
		End Get
	End Property
	Public ReadOnly Property Punto() As Integer
		Get
			Return CInt(MyClass.__punto)
		End Get
	End Property
	''' <summary>Obtiene la etiqueta de este punto de menú</summary>
	Public ReadOnly Property Etiqueta() As String
		Get
			Return MyClass.__etiqueta
		End Get
	End Property
	''' <summary>
	'''	Obtiene el identificador asociado a este punto del menú contextual
	''' </summary>
	Public ReadOnly Property Identificador() As Int32
		Get
			Return MyClass.__identificador
		End Get
	End Property
End Class
Public NotInheritable Class MenuGroup
	Private __identificador As Integer
	Private __elementos As List(Of MenuItem)
	Public Sub New()
		MyClass.__elementos = New List(Of MenuItem)
		' Each group takes a new identifier from MenuFlagsHelper.NuevoIdentificador when it is
		' created.
		MyClass.__identificador = MenuFlagsHelper.NuevoIdentificador()
	End Sub
	''' <summary>
	''' This is the live list, not a copy, so items added here belong to the group.
	''' </summary>
	Public ReadOnly Property Elementos() As List(Of MenuItem)
		Get
			Return MyClass.__elementos
		End Get
	End Property
	Private ReadOnly Property Identificador() As Integer
		Get
			Return MyClass.__identificador
		End Get
	End Property
End Class
Partial Public NotInheritable Class MenuItem
	Private __tipo As MenuFlagsHelper.MenuItemKind
	Private __texto As String
	Private __posicion As Integer
	Private __grupo As MenuGroup
	Private Sub New()
	End Sub
	''' <summary>
	''' A normal item at the given position, with Grupo left as Nothing.
	''' </summary>
	Public Sub New(ByVal texto As String, ByVal posicion As Integer)
		MyClass.__tipo = MenuFlagsHelper.MenuItemKind.Normal
		MyClass.__texto = texto
		MyClass.__posicion = posicion
	End Sub
	''' <summary>
	''' A submenu item; its position is fixed at 0 and its children come from the group.
	''' </summary>
	Public Sub New(ByVal texto As String, ByVal grupo As MenuGroup)
		MyClass.__tipo = MenuFlagsHelper.MenuItemKind.SubMenu
		MyClass.__texto = texto
		MyClass.__grupo = grupo
		MyClass.__posicion = 0
	End Sub
	''' <summary>
	''' The integer kind is mapped through ObtenerTipo. Grupo stays Nothing here, whatever the
	''' kind maps to.
	''' </summary>
	Public Sub New(ByVal texto As String, ByVal tipo As Integer, ByVal posicion As Integer)
		MyClass.__tipo = Me.ObtenerTipo(tipo)
		MyClass.__texto = texto
		MyClass.__posicion = posicion
	End Sub
	''' <summary>Tipo de elemento que nombra el entero; cualquier otro valor es Normal</summary>
	Private Function ObtenerTipo(ByVal tipo As Integer) As MenuFlagsHelper.MenuItemKind
		If [Enum].IsDefined(GetType(MenuFlagsHelper.MenuItemKind), tipo) Then
			Return CType(tipo, MenuFlagsHelper.MenuItemKind)
		End If
		Return MenuFlagsHelper.MenuItemKind.Normal
	End Function
	''' <summary>
	''' Returns the underlying integer of the kind, not the enum.
	''' </summary>
	Public ReadOnly Property Tipo() As Integer
		Get
			Return CInt(MyClass.__tipo)
		End Get
	End Property
	Public ReadOnly Property Texto() As String
		Get
			Return MyClass.__texto
		End Get
	End Property
	Public ReadOnly Property Grupo() As MenuGroup
		Get
			Return MyClass.__grupo
		End Get
	End Property
	Public ReadOnly Property Position() As Integer
		Get
			Return MyClass.__posicion
		End Get
	End Property
End Class
'''<summary>Tipos de elementos de menú e identificadores de grupo</summary>
Public NotInheritable Class MenuFlagsHelper
	Private Shared __ultimo_identificador As Integer
	Public Enum MenuItemKind
		Normal = 0
		SubMenu = 1
	End Enum
	Private Sub New()
	End Sub
	''' <summary>Devuelve un identificador nuevo en cada llamada</summary>
	Public Shared Function NuevoIdentificador() As Integer
		Return Threading.Interlocked.Increment(__ultimo_identificador)
	End Function
End Class
