''' <summary>
''' Checks CadData's helpers against drawings built in memory. One test stores summary info on the
''' database, makes it the working database and reads and edits it through SummaryInfoEditor.
''' Another maps color indices through EntityProperties, a third opens objects by id through
''' BlockReferenceContext, and the last copies a dynamic property's allowed values. The tests set
''' shared host state (WorkingDatabase, MdiActiveDocument), and parallel test runs are disabled for
''' the assembly.
''' </summary>
Public Class CadDataTests
	Private ReadOnly db As New Database(True, True)

	<Fact>
	Public Sub SummaryInfoEditorReadsTheWorkingDatabaseAndEditsCustomProperties()
		Dim b As New DatabaseSummaryInfoBuilder With {.Title = "Planta", .Subject = "Vivienda", .Author = "Ana", .Keywords = "puertas",
			.Comments = "Borrador", .LastSavedBy = "Luis", .HyperlinkBase = "http://localhost/", .RevisionNumber = "3"}
		b.CustomPropertyTable.Add("Proyecto", "P-01")
		db.SummaryInfo = b.ToDatabaseSummaryInfo()
		HostApplicationServices.WorkingDatabase = db

		Dim editor As New CadData.SummaryInfoEditor()
		Assert.Equal({"Planta", "Vivienda", "Ana", "puertas", "Borrador", "Luis", "http://localhost/", "3"},
			{editor.Title, editor.Subject, editor.Author, editor.Keywords, editor.Comments, editor.LastSavedBy, editor.HyperlinkBase, editor.RevisionNumber})
		Assert.Equal("P-01", editor.Propiedad("Proyecto"))
		' A missing custom property reads as an empty string. Setting it adds the key, and setting
		' an existing key such as Proyecto replaces its value.
		Assert.Equal("", editor.Propiedad("Cliente"))
		editor.Propiedad("Cliente") = "Cyvivex"
		editor.Propiedad("Proyecto") = "P-02"
		Assert.Equal("Cyvivex", editor.Propiedad("Cliente"))
		Assert.Equal("P-02", editor.Propiedad("Proyecto"))
	End Sub

	<Fact>
	Public Sub IndiceColorMapsByBlockByLayerAndAciAndRefusesOutOfRange()
		Dim capa As New CadData.EntityProperties("Muros")
		' Index 0 maps to ByBlock, 256 to ByLayer, and an index such as 7 to ByAci with ColorIndex
		' 7.
		capa.IndiceColor = 0
		Assert.Equal(ColorMethod.ByBlock, capa.Color.ColorMethod)
		capa.IndiceColor = 256
		Assert.Equal(ColorMethod.ByLayer, capa.Color.ColorMethod)
		capa.IndiceColor = 7
		Assert.Equal(ColorMethod.ByAci, capa.Color.ColorMethod)
		Assert.Equal(7S, capa.Color.ColorIndex)

		Dim antes As Color = capa.Color
		' 257 is rejected with OutOfRange, and the Color instance and the index 7 are left
		' untouched, so a failed set changes nothing.
		Dim ex = Assert.Throws(Of Autodesk.AutoCAD.Runtime.Exception)(Sub() capa.IndiceColor = 257)
		Assert.Equal(Autodesk.AutoCAD.Runtime.ErrorStatus.OutOfRange, ex.ErrorStatus)
		Assert.Same(antes, capa.Color)
		Assert.Equal(7S, capa.IndiceColor)
	End Sub

	<Fact>
	Public Sub BlockReferenceContextReadsDynamicReferenceAndRejectsOtherObjects()
		Dim puerta As ObjectId = Insertar(db, BlockTableRecord.ModelSpace, "Puerta", True)
		Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = New Document(db)

		Dim contexto As New CadData.BlockReferenceContext(puerta)
		Assert.True(contexto.Existe)
		Assert.Equal("Puerta", contexto.Nombre)
		' Label is the owning space's name, model space here.
		Assert.Equal(BlockTableRecord.ModelSpace, contexto.Label)
		Assert.Equal("Puerta", contexto.BlockTableRecord.Name)
		' The one property is the Ancho property that Insertar adds to a dynamic reference.
		Assert.Equal(1, contexto.Propiedades.Count)

		' An id that is not a reference still opens: DBObject holds the BlockTable, but Existe is
		' False and BlockReference is Nothing.
		Dim otro As New CadData.BlockReferenceContext(db.BlockTableId)
		Assert.False(otro.Existe)
		Assert.IsType(Of BlockTable)(otro.DBObject)
		Assert.Null(otro.BlockReference)
	End Sub

	<Fact>
	Public Sub DynamicBlockPropertyInfoKeepsTwoSeparateCopiesOfTheAllowedValues()
		Dim propiedad As New DynamicBlockReferenceProperty("Ancho", 0.9, 0.8, 0.9) With {.Description = "Ancho de hoja"}
		Dim info As New CadData.DynamicBlockPropertyInfo(propiedad)
		Assert.Equal("Ancho de hoja", info.Description)
		Assert.Equal(0.9, info.CurrentValue)
		' Valores holds only the allowed values 0.8 and 0.9. Adding 1.0 to ListaValores leaves
		' Valores at two items, so the two are independent.
		Assert.Equal(New Object() {0.8, 0.9}, info.Valores)
		info.ListaValores.Add(1.0)
		Assert.Equal(2, info.Valores.Length)
		Assert.Equal(3, info.ListaValores.Count)
	End Sub
End Class
