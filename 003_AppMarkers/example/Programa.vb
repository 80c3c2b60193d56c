''' <summary>
''' Example: plays AutoCAD's part with the stand-in in stubs/, then calls the library as the add-in does.
''' </summary>
Module Programa
	Sub Main(ByVal args As String())
		' With no block names there is nothing to insert, so the program prints usage and exits
		' before building a drawing.
		If args.Length = 0 Then
			Console.WriteLine("Uso: AppMarkers.Example.exe Bloque [Bloque ...]")
			Console.WriteLine("Cada nombre es una referencia de ese bloque dinámico en el dibujo activo.")
			Return
		End If

		' AutoCAD's part: the active drawing, one dynamic reference for each name.
		Dim db As New Database(True, True)
		Using tr As Transaction = db.TransactionManager.StartTransaction()
			Dim bt As BlockTable = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
			Dim espacio As BlockTableRecord = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
			For Each nombre As String In args
				' A repeated name reuses the one block definition, so the arguments "Puerta
				' Puerta" give one record with two references.
				If Not bt.Has(nombre) Then bt.Add(New BlockTableRecord With {.Name = nombre})
				Dim br As New BlockReference(Autodesk.AutoCAD.Geometry.Point3d.Origin, bt(nombre))
				' Arguments are name, current value, then allowed values: Visibilidad is currently
				' Abierta and may be Abierta or Cerrada, so every reference counts as dynamic.
				br.DynamicBlockReferencePropertyCollection.Add(New DynamicBlockReferenceProperty("Visibilidad", "Abierta", "Abierta", "Cerrada"))
				espacio.AppendEntity(br)
				tr.AddNewlyCreatedDBObject(br, True)
			Next
			tr.Commit()
		End Using
		' The add-in half reads the drawing back from MdiActiveDocument, so the built database
		' must be registered here first.
		Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = New Autodesk.AutoCAD.ApplicationServices.Document(db)

		' The add-in's part.
		Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
		Dim informe As New StringBuilder("<html><body><table border=""1""><tr><th>Bloque</th><th>Referencias</th></tr>")
		' The form reads through this transaction, so it has to stay open while the dialog runs
		' and while its entries are read.
		Using tr As Transaction = doc.TransactionManager.StartTransaction(),
			  lista As New ObjectListForm("Leyendo los bloques dinámicos del dibujo...", doc.Database, tr)
			' Any result other than OK returns without building or showing a report.
			If lista.ShowDialog() <> DialogResult.OK Then Return
			For Each bloque In lista.GetEntries
				Console.WriteLine("{0}: {1}", bloque.Key, bloque.Value.ListaBlqDin.Count)
				' Block names are HTML-encoded because they are written into the report's markup.
				informe.AppendFormat("<tr><td>{0}</td><td>{1}</td></tr>", System.Net.WebUtility.HtmlEncode(bloque.Key), bloque.Value.ListaBlqDin.Count)
			Next
		End Using
		informe.Append("</table></body></html>")

		Using vista As New ReportPreviewForm(informe.ToString())
			vista.ShowDialog()
		End Using
	End Sub
End Module
