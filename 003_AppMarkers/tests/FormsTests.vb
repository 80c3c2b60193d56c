''' <summary>
''' Runs the two forms on real input: ObjectListForm reads the dynamic blocks of a drawing through
''' an open transaction, and ReportPreviewForm receives a fixed HTML report.
''' </summary>
Public Class FormsTests
	<Fact>
	Public Sub ObjectListFormReadsTheDrawingsDynamicBlocksAndClosesWithOK()
		Dim db As New Database(True, True)
		Insertar(db, BlockTableRecord.ModelSpace, "Puerta", True)
		Insertar(db, BlockTableRecord.ModelSpace, "Puerta", True)
		' Paper-space references are read too, and Mesa, which has no dynamic property, is left
		' out. The two Puerta references share one key with a count of 2.
		Insertar(db, BlockTableRecord.PaperSpace, "Ventana", True)
		Insertar(db, BlockTableRecord.ModelSpace, "Mesa", False)

		Using tr As Transaction = db.TransactionManager.StartTransaction(),
			  form As New ObjectListForm("Leyendo bloques dinámicos...", db, tr)
			Assert.Equal(DialogResult.OK, form.ShowDialog())
			Assert.Equal({"Puerta", "Ventana"}, form.GetEntries.Keys)
			Assert.Equal(2, form.GetEntries("Puerta").ListaBlqDin.Count)
		End Using
	End Sub

	<Fact>
	Public Sub ReportPreviewFormWritesTheReportAndKeepsSaveAndExitOffline()
		' Mono's WebBrowser has no engine and keeps no Url, so only the report file is checked here.
		Dim informe As String = "<html><body><table><tr><td>Puerta</td><td>2</td></tr></table></body></html>"
		Using form As New ReportPreviewForm(informe)
			' The report file is already written by the constructor, before the form is shown.
			Assert.Equal(informe, File.ReadAllText(Path.Combine(Path.GetTempPath(), "informe.htm")))
			' Page setup, preview and print follow network availability, while save and exit stay
			' enabled; computing the expectation at run time lets the test pass online or offline.
			Dim online As Boolean = System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
			Dim botones = form.Controls.OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)().ToDictionary(Function(b) b.Text, Function(b) b.Enabled)
			Assert.Equal({True, online, online, online, True},
				{botones("Guardar"), botones("Configurar página"), botones("Vista preliminar"), botones("Imprimir"), botones("Salir")})
		End Using
	End Sub
End Class
