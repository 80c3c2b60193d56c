<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A drawing for the tests: the host's part, played with the AutoCAD stand-in.</summary>
Friend Module Dibujo
	''' <summary>Inserts one reference of the block in the space; a dynamic one gets one dynamic property.</summary>
	Function Insertar(ByVal db As Database, ByVal espacio As String, ByVal bloque As String, ByVal dinamico As Boolean) As ObjectId
		Using tr As Transaction = db.TransactionManager.StartTransaction()
			Dim bt As BlockTable = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
			If Not bt.Has(bloque) Then bt.Add(New BlockTableRecord With {.Name = bloque})
			Dim br As New BlockReference(Autodesk.AutoCAD.Geometry.Point3d.Origin, bt(bloque))
			If dinamico Then br.DynamicBlockReferencePropertyCollection.Add(New DynamicBlockReferenceProperty("Ancho", 0.9, 0.8, 0.9))
			Dim id As ObjectId = CType(tr.GetObject(bt(espacio), OpenMode.ForWrite), BlockTableRecord).AppendEntity(br)
			tr.Commit()
			Return id
		End Using
	End Function
End Module
