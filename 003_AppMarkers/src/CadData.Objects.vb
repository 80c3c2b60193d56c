Partial Public NotInheritable Class CadData
	''' <summary>Abre el objeto en la transacción indicada</summary>
	Public Shared Function GetDBObject(ByVal oid As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal tr As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal modo As Autodesk.AutoCAD.DatabaseServices.OpenMode) As Autodesk.AutoCAD.DatabaseServices.DBObject
		Return BlockData.OpenObject(oid, tr, modo)
	End Function
	''' <summary>Indica si el objeto es una referencia de bloque</summary>
	Public Shared Function IsBlockReference(ByVal obj As Autodesk.AutoCAD.DatabaseServices.DBObject) As Boolean
		Return BlockData.IsBlockReference(obj)
	End Function
End Class
