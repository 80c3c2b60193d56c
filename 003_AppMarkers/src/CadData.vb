' Groups AutoCAD data holders as nested classes inside a container that cannot be instantiated.
' SummaryInfoEditor reads and edits a database's summary info through a builder. TextStyleSettings
' and EntityProperties carry settings whose defaults are set in their constructors.
' BlockReferenceContext opens an object id in its own transaction and records whether it is a
' dynamic block reference. BlockSelection gathers a selected block with an id collection and a
' list of DynamicBlockPropertyInfo, and each of those copies one dynamic property and its allowed
' values at the moment it is built.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Partial Public NotInheritable Class CadData

	Private Shared _datos As List(Of Dictionary(Of String, Object))

	''' <summary>
	''' With only a private constructor, CadData cannot be created and serves as a namespace for its
	''' nested classes.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>Propiedades de resumen del archivo</summary>
	Public NotInheritable Class SummaryInfoEditor

		Private _builder As DatabaseSummaryInfoBuilder
		Private _propiedades As Dictionary(Of String, String)
		Private _database As Database

		''' <summary>
		''' Targets whatever database is the working database at construction time; later changes of
		''' working database do not affect this instance.
		''' </summary>
		Public Sub New()
			Me.New(HostApplicationServices.WorkingDatabase)
		End Sub
		Public Sub New(ByVal db As Database)
			MyClass._database = db
			' Every property below reads and writes this builder, not db.SummaryInfo directly, and
			' this class never assigns the builder back to the database.
			MyClass._builder = New DatabaseSummaryInfoBuilder(db.SummaryInfo)
			' The custom property table is held as a string dictionary so that Propiedad can look
			' up, overwrite and add keys on it directly.
			MyClass._propiedades = DirectCast(MyClass._builder.CustomPropertyTable, Dictionary(Of String, String))
		End Sub

		''' <summary>Obtiene el título del Database</summary>
		Public Property Title() As String
			Get
				Return MyClass._builder.Title
			End Get
			Set(ByVal value As String)
				Me._builder.Title = value
			End Set
		End Property
		''' <summary>Obtiene el tema del Database</summary>
		Public Property Subject() As String
			Get
				Return MyClass._builder.Subject
			End Get
			Set(ByVal value As String)
				Me._builder.Subject = value
			End Set
		End Property
		''' <summary>Obtiene el autor del Database</summary>
		Public Property Author() As String
			Get
				Return MyClass._builder.Author
			End Get
			Set(ByVal value As String)
				Me._builder.Author = value
			End Set
		End Property
		''' <summary>Obtiene las palabras claves del Database</summary>
		Public Property Keywords() As String
			Get
				Return MyClass._builder.Keywords
			End Get
			Set(ByVal value As String)
				Me._builder.Keywords = value
			End Set
		End Property

		''' <summary>Obtiene el comentario del Database</summary>
		Public Property Comments() As String
			Get
				Return MyClass._builder.Comments
			End Get
			Set(ByVal value As String)
				Me._builder.Comments = value
			End Set
		End Property

		''' <summary>Obtiene el valor de la clave del Diccionario pasado como parámetro</summary>
		''' <param name="clave">Clave del diccionario cuyo valor se va a obtener</param>
		Public Property Propiedad(ByVal clave As String) As String
			Get
				' A missing key yields an empty string instead of an exception, so callers cannot
				' tell an absent property from one stored as empty.
				If MyClass._propiedades.ContainsKey(clave) Then
					Return MyClass._propiedades.Item(clave)
				Else
					Return ""
				End If
			End Get
			Set(ByVal Value As String)
				' Works as an upsert: an existing key is overwritten, and a new key is added, so
				' assigning never fails on a duplicate key.
				If MyClass._propiedades.ContainsKey(clave) Then
					MyClass._propiedades.Item(clave) = Value
				Else
					MyClass._propiedades.Add(clave, Value)
				End If
			End Set
		End Property

		Public Property LastSavedBy() As String
			Get
				Return MyClass._builder.LastSavedBy
			End Get
			Set(ByVal value As String)
				MyClass._builder.LastSavedBy = value
			End Set
		End Property

		Public Property HyperlinkBase() As String
			Get
				Return MyClass._builder.HyperlinkBase
			End Get
			Set(ByVal value As String)
				MyClass._builder.HyperlinkBase = value
			End Set
		End Property

		Public Property RevisionNumber() As String
			Get
				Return MyClass._builder.RevisionNumber
			End Get
			Set(ByVal value As String)
				MyClass._builder.RevisionNumber = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Plain settings holder for a text style; the constructor fills defaults so that only
	''' non-default values need assigning.
	''' </summary>
	Public NotInheritable Class TextStyleSettings

		Private _nombre As String
		Private _cota As String
		Private _espacio As Double
		Private _factor As Double
		Private _fondo As Double
		Private _anotativo As AnnotativeStates
		Private _objectId As ObjectId
		''' <summary>
		''' Defaults: no extra spacing (0), scale factor 1, background 0 and annotative on; Cota is
		''' left Nothing.
		''' </summary>
		Public Sub New(ByVal nombre As String)
			MyClass.Nombre = nombre
			MyClass.Espacio = 0
			MyClass.Factor = 1
			MyClass.Fondo = 0
			MyClass.Anotativo = AnnotativeStates.True
			' New ObjectId is ObjectId.Null, and since nothing in the class reassigns _objectId,
			' the read-only ObjectId property keeps returning it.
			MyClass._objectId = New ObjectId
		End Sub
		Public Property Espacio() As Double
			Get
				Return MyClass._espacio
			End Get
			Set(ByVal value As Double)
				MyClass._espacio = value
			End Set
		End Property
		Public Property Fondo() As Double
			Get
				Return MyClass._fondo
			End Get
			Set(ByVal value As Double)
				MyClass._fondo = value
			End Set
		End Property
		''' <summary>Obtiene o define el valor Anotativo</summary>
		Public Property Anotativo() As AnnotativeStates
			Get
				Return MyClass._anotativo
			End Get
			Set(ByVal value As AnnotativeStates)
				MyClass._anotativo = value
			End Set
		End Property
		Public Property Cota() As String
			Get
				Return MyClass._cota
			End Get
			Set(ByVal value As String)
				MyClass._cota = value
			End Set
		End Property
		''' <summary>Obtiene o define el factor de escala</summary>
		Public Property Factor() As Double
			Get
				Return MyClass._factor
			End Get
			Set(ByVal value As Double)
				MyClass._factor = value
			End Set
		End Property
		Public Property Nombre() As String
			Get
				Return MyClass._nombre
			End Get
			Set(ByVal value As String)
				MyClass._nombre = value
			End Set
		End Property
		Public ReadOnly Property ObjectId() As ObjectId
			Get
				Return MyClass._objectId
			End Get
		End Property
	End Class

	''' <summary>
	''' Settings holder for an entity or layer; the Nullable booleans let Nothing mean "not
	''' specified", as distinct from True or False.
	''' </summary>
	Public NotInheritable Class EntityProperties

		Private _nombre As String
		Private _color As Autodesk.AutoCAD.Colors.Color
		Private _indiceColor As Short

		Private _visible As Nullable(Of Boolean)
		Private _imprimir As Nullable(Of Boolean)
		Private _bloquear As Nullable(Of Boolean)
		Private _capturar As Nullable(Of Boolean)

		Private _estilo As String
		Private _objectId As ObjectId
		Private _grosor As Nullable(Of LineWeight)

		Private _tipoLinea As String
		Private _transparencia As Transparency
		Private _objeto As ObjectId
		Public Sub New(ByVal nombre As String)
			MyClass.Nombre = nombre
			' Color starts as Nothing and IndiceColor as 0; assigning Color directly does not
			' update IndiceColor, while assigning IndiceColor rebuilds Color.
			MyClass.Color = Nothing
			MyClass.Visible = Nothing
			MyClass.Imprimir = Nothing
			MyClass.Bloquear = Nothing
			MyClass.Capturar = Nothing
			MyClass.Estilo = Nothing
			MyClass.ObjectId = Nothing
			' This assignment gives _grosor a value, and the setter only accepts a non-null
			' LineWeight, so the getter's GetValueOrDefault does not fall back in practice.
			MyClass.GrosorDeLinea = LineWeight.LineWeight000
			MyClass.Tipolinea = Nothing
			' A transparency built with TransparencyMethod.ErrorValue marks the transparency as
			' not yet chosen.
			MyClass.Transparencia = New Transparency(TransparencyMethod.ErrorValue)
			' _objeto is only set here, so Objeto stays ObjectId.Null.
			MyClass._objeto = New ObjectId
		End Sub
		Public Property Imprimir() As Nullable(Of Boolean)
			Get
				Return MyClass._imprimir
			End Get
			Set(ByVal value As Nullable(Of Boolean))
				MyClass._imprimir = value
			End Set
		End Property
		Public Property Color() As Autodesk.AutoCAD.Colors.Color
			Get
				Return MyClass._color
			End Get
			Set(ByVal value As Autodesk.AutoCAD.Colors.Color)
				MyClass._color = value
			End Set
		End Property
		''' <summary>
		''' Index 0 means ByBlock, 256 means ByLayer and 1 to 255 are ACI colors; the setter keeps
		''' Color in step with the stored index.
		''' </summary>
		Public Property IndiceColor() As Short
			Get
				Return MyClass._indiceColor
			End Get
			Set(ByVal value As Short)
				' Values outside 0..256 raise an AutoCAD OutOfRange exception before anything is
				' stored, so both the index and Color stay unchanged.
				If value < 0 OrElse value > 256 Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.OutOfRange)
				MyClass._indiceColor = value
				' Example: assigning 7 stores 7 and sets Color to ACI 7; assigning 256 sets a
				' ByLayer color instead of an ACI one.
				Select Case MyClass._indiceColor
					Case 0
						MyClass.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByBlock, 0)
					Case 256
						MyClass.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByLayer, 256)
					Case Else
						MyClass.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, MyClass._indiceColor)
				End Select
			End Set
		End Property
		''' <summary>Obtiene o define las capas bloqueadas</summary>
		Public Property Bloquear() As Nullable(Of Boolean)
			Get
				Return MyClass._bloquear
			End Get
			Set(ByVal value As Nullable(Of Boolean))
				MyClass._bloquear = value
			End Set
		End Property
		''' <summary>Obtiene o define el estilo asociado</summary>
		Public Property Estilo() As String
			Get
				Return MyClass._estilo
			End Get
			Set(ByVal value As String)
				MyClass._estilo = value
			End Set
		End Property
		''' <summary>Obtiene o define el tipo de línea de la capa actual</summary>
		Public Property Tipolinea() As String
			Get
				Return MyClass._tipoLinea
			End Get
			Set(ByVal value As String)
				MyClass._tipoLinea = value
			End Set
		End Property
		''' <summary>Obtiene o define el grosor de la línea</summary>
		Public Property GrosorDeLinea() As LineWeight
			Get
				' The backing field is nullable but the property exposes a plain LineWeight.
				Return MyClass._grosor.GetValueOrDefault()
			End Get
			Set(ByVal value As LineWeight)
				MyClass._grosor = value
			End Set
		End Property
		''' <summary>Obtiene o define la visibilidad de la capa actual</summary>
		Public Property Visible() As Nullable(Of Boolean)
			Get
				Return MyClass._visible
			End Get
			Set(ByVal value As Nullable(Of Boolean))
				MyClass._visible = value
			End Set
		End Property
		''' <summary>Obtiene o define el nombre de la capa</summary>
		Public Property Nombre() As String
			Get
				Return MyClass._nombre
			End Get
			Set(ByVal value As String)
				MyClass._nombre = value
			End Set
		End Property
		''' <summary>Obtiene el identificador del objeto actual</summary>
		Public ReadOnly Property Objeto() As ObjectId
			Get
				Return MyClass._objeto
			End Get
		End Property
		Public Property Transparencia() As Transparency
			Get
				Return MyClass._transparencia
			End Get
			Set(ByVal value As Transparency)
				MyClass._transparencia = value
			End Set
		End Property
		Public Property Capturar() As Nullable(Of Boolean)
			Get
				Return MyClass._capturar
			End Get
			Set(ByVal value As Nullable(Of Boolean))
				MyClass._capturar = value
			End Set
		End Property
		Public Property ObjectId() As ObjectId
			Get
				Return MyClass._objectId
			End Get
			Set(ByVal value As ObjectId)
				MyClass._objectId = value
			End Set
		End Property
	End Class

	'''<summary>Datos de un objeto de AutoCAD</summary>
	<Obsolete("CLASE OBSOLETA. Sustituir por: cyvivexDatosBD")> _
	Public NotInheritable Class BlockReferenceContext
		Private _objectId As ObjectId
		Private _existe As Boolean
		Private _dbObject As DBObject
		Private _blockReference As BlockReference
		Private _blockTableRecord As BlockTableRecord
		Private _propiedades As DynamicBlockReferencePropertyCollection
		Private _nombre As String
		Private _label As String
		Private _indice As Int32
		''' <summary>
		''' Opens the id in a transaction of the active document; Existe reports whether it was read
		''' as a dynamic block reference.
		''' </summary>
		Public Sub New(ByVal oid As ObjectId)
			Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
			Dim vedt As Editor = doc.Editor
			Dim vtm As Autodesk.AutoCAD.ApplicationServices.TransactionManager = doc.TransactionManager
			Dim tr As Transaction = vtm.StartTransaction()

			' Existe starts False and becomes True only after every dynamic-block field has been
			' read, so a failure part way leaves it False.
			MyClass.Existe = False
			MyClass.ObjectId = oid
			Try
				MyClass.DBObject = GetDBObject(MyClass.ObjectId, tr, OpenMode.ForRead)
				If IsBlockReference(MyClass.DBObject) Then
					MyClass.BlockReference = DirectCast(MyClass.DBObject, BlockReference)
					' For a block reference that is not dynamic, BlockReference is still set, but
					' BlockTableRecord, Propiedades, Nombre, Label and Indice keep their defaults.
					If MyClass.BlockReference.IsDynamicBlock Then
						' The dynamic definition record is opened, rather than the anonymous one
						' the reference points to, so BlockTableRecord is the block the user
						' defined.
						MyClass.BlockTableRecord = DirectCast(tr.GetObject(MyClass.BlockReference.DynamicBlockTableRecord, OpenMode.ForRead), BlockTableRecord)
						MyClass.Propiedades = MyClass.BlockReference.DynamicBlockReferencePropertyCollection
						MyClass.Nombre = MyClass.BlockReference.Name
						MyClass.Label = MyClass.BlockReference.BlockName
						MyClass.Indice = MyClass.BlockReference.ColorIndex

						MyClass.Existe = True
						' The only Commit; on every other path the transaction is disposed without
						' committing, which aborts it.
						tr.Commit()
					End If
				End If
			Catch ex As Autodesk.AutoCAD.Runtime.Exception
				' Only AutoCAD runtime exceptions are caught and printed to the command line;
				' other exception types propagate after Finally disposes the transaction.
				vedt.WriteMessage(PayloadLoader.GetString(921) & ex.Message)
			Finally
				' Runs on success, on the caught exception and on any other exception, so the
				' transaction never outlives the constructor.
				tr.Dispose()
			End Try
		End Sub
		Public Property Existe() As Boolean
			Get
				Return MyClass._existe
			End Get
			Private Set(ByVal value As Boolean)
				MyClass._existe = value
			End Set
		End Property
		''' <summary>Obtiene el identificador del objeto tratado</summary>
		Public Property ObjectId() As ObjectId
			Get
				Return MyClass._objectId
			End Get
			Private Set(ByVal value As ObjectId)
				MyClass._objectId = value
			End Set
		End Property
		''' <summary>Obtiene el objeto de base de datos tratado</summary>
		Public Property DBObject() As DBObject
			Get
				Return MyClass._dbObject
			End Get
			Private Set(ByVal value As DBObject)
				MyClass._dbObject = value
			End Set
		End Property
		Public Property BlockReference() As BlockReference
			Get
				Return MyClass._blockReference
			End Get
			Private Set(ByVal value As BlockReference)
				MyClass._blockReference = value
			End Set
		End Property
		Public Property BlockTableRecord() As BlockTableRecord
			Get
				Return MyClass._blockTableRecord
			End Get
			Private Set(ByVal value As BlockTableRecord)
				MyClass._blockTableRecord = value
			End Set
		End Property
		Public Property Propiedades() As DynamicBlockReferencePropertyCollection
			Get
				Return MyClass._propiedades
			End Get
			Private Set(ByVal value As DynamicBlockReferencePropertyCollection)
				MyClass._propiedades = value
			End Set
		End Property
		''' <summary>Obtiene el nombre del bloque</summary>
		Public Property Nombre() As String
			Get
				Return MyClass._nombre
			End Get
			Private Set(ByVal value As String)
				MyClass._nombre = value
			End Set
		End Property
		Public Property Label() As String
			Get
				Return MyClass._label
			End Get
			Private Set(ByVal value As String)
				MyClass._label = value
			End Set
		End Property
		Public Property Indice() As Integer
			Get
				Return MyClass._indice
			End Get
			Private Set(ByVal value As Integer)
				MyClass._indice = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Mutable holder for one selected block: the DBObject, reference and record are assigned by
	''' the caller, while the id collection and property list are created empty.
	''' </summary>
	Public NotInheritable Class BlockSelection

		Private _dbObject As DBObject
		Private _blockReference As BlockReference
		Private _blockTableRecord As BlockTableRecord
		Private _nombre As String
		Private _units As String
		Private _indexador As Integer
		Private _ids As ObjectIdCollection
		Private _coleccionDinamica As List(Of DynamicBlockPropertyInfo)
		Public Sub New()
			MyClass._ids = New ObjectIdCollection
			MyClass._coleccionDinamica = New List(Of DynamicBlockPropertyInfo)
		End Sub
		Public Property DBObject() As DBObject
			Get
				Return MyClass._dbObject
			End Get
			Set(ByVal value As DBObject)
				MyClass._dbObject = value
			End Set
		End Property

		Public Property BlockReference() As BlockReference
			Get
				Return MyClass._blockReference
			End Get
			Set(ByVal value As BlockReference)
				MyClass._blockReference = value
			End Set
		End Property

		Public Property BlockTableRecord() As BlockTableRecord
			Get
				Return MyClass._blockTableRecord
			End Get
			Set(ByVal value As BlockTableRecord)
				MyClass._blockTableRecord = value
			End Set
		End Property
		''' <summary>Obtiene o define el nombre del bloque</summary>
		Public Property Nombre() As String
			Get
				Return MyClass._nombre
			End Get
			Set(ByVal value As String)
				MyClass._nombre = value
			End Set
		End Property
		Public Property Units() As String
			Get
				Return MyClass._units
			End Get
			Set(ByVal value As String)
				MyClass._units = value
			End Set
		End Property
		Public ReadOnly Property Indexador() As Integer
			Get
				' Reads BlockReference, so it throws if BlockReference has not been assigned;
				' _indexador is not used by this property.
				Return MyClass.BlockReference.GetHashCode()
			End Get
		End Property

		''' <summary>
		''' Returns the same ObjectIdCollection instance each time, so callers fill it in place.
		''' </summary>
		Public ReadOnly Property ListaBlqDin() As ObjectIdCollection
			Get
				Return MyClass._ids
			End Get
		End Property
		Public Property ColeccionDinamica() As List(Of DynamicBlockPropertyInfo)
			Get
				Return MyClass._coleccionDinamica
			End Get
			Private Set(ByVal value As List(Of DynamicBlockPropertyInfo))
				MyClass._coleccionDinamica = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Clase que permite almacenar una serie de atributos
	'''	pertenecientes a una propiedad dinámica de AutoCAD.
	''' </summary>
	Public NotInheritable Class DynamicBlockPropertyInfo
		Public BlockId As ObjectId
		Public PropertyName As String
		Public Description As String
		Public PropertyTypeCode As Short
		Public IsReadOnly As Boolean
		Public IsVisible As Boolean
		Public UnitsType As DynamicBlockReferencePropertyUnitsType
		Public CurrentValue As Object

		Private _valores As Object = New Object
		Private _listaValores As New List(Of Object)
		''' <summary>
		''' The property is read once, at construction. CurrentValue holds its Value at that
		''' moment, and later changes to the block reference are not reflected here.
		''' </summary>
		Public Sub New(ByVal propiedad As DynamicBlockReferenceProperty)
			' Each field is copied from the property once; later changes to the block reference
			' are not reflected here.
			MyClass.BlockId = propiedad.BlockId
			MyClass.PropertyName = propiedad.PropertyName
			MyClass.Description = propiedad.Description
			MyClass.PropertyTypeCode = propiedad.PropertyTypeCode
			MyClass.IsReadOnly = propiedad.ReadOnly
			MyClass.IsVisible = propiedad.VisibleInCurrentVisibilityState
			MyClass.UnitsType = propiedad.UnitsType
			MyClass.CurrentValue = propiedad.Value
			Dim _prop As Object
			' ListaValores receives the allowed values element by element, giving a list that
			' callers can modify without touching Valores.
			For Each _prop In propiedad.GetAllowedValues()
				Me._listaValores.Add(_prop)
			Next

			' A separate array clone backs Valores, so the array and ListaValores are independent
			' copies of the same allowed values.
			Me._valores = propiedad.GetAllowedValues().Clone()
		End Sub
		Public ReadOnly Property Valores() As Object()
			Get
				' _valores holds the cloned array, so this cast succeeds once the constructor has
				' run.
				Return DirectCast(MyClass._valores, Object())
			End Get
		End Property
		''' <summary>Obtiene el conjunto de valores permitidos de la propiedad dinámica.</summary>
		Public ReadOnly Property ListaValores() As List(Of Object)
			Get
				Return MyClass._listaValores
			End Get
		End Property
	End Class
End Class
