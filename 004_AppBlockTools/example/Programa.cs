/*
 * Builds an in-memory drawing with one dynamic block reference per name given on the command line
 * and makes it the active document. Then, as the add-in would, it reads the drawing's dynamic
 * blocks through BlockProgressWindow and shows each block name with its reference count as an HTML
 * table in PrintPreviewWindow.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Text;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace App.BlockTools.Example
{
	/// <summary>
	/// Example: plays AutoCAD's part with the stand-in in stubs/, then calls the library as the add-in does.
	/// </summary>
	public static class Programa
	{
		[STAThread]
		public static void Main( string[] args )
		{
			if ( args.Length == 0 )
			{
				Console.WriteLine( "Uso: AppBlockTools.Example.exe Bloque [Bloque ...]" );
				return;
			}

			// AutoCAD's part: the active drawing, one dynamic reference for each name.
			Database db = new Database( true, true );
			using ( Transaction tr = db.TransactionManager.StartTransaction() )
			{
				BlockTable bt = (BlockTable)tr.GetObject( db.BlockTableId, OpenMode.ForWrite );
				BlockTableRecord espacio = (BlockTableRecord)tr.GetObject( bt[ BlockTableRecord.ModelSpace ], OpenMode.ForWrite );
				foreach ( string nombre in args )
				{
					// A repeated name reuses the existing record, so "Puerta Puerta" gives one row
					// with 2 references. The block table matches names ignoring case, so "puerta"
					// and "Puerta" also share one record.
					if ( !bt.Has( nombre ) )
						bt.Add( new BlockTableRecord { Name = nombre } );
					BlockReference br = new BlockReference( Point3d.Origin, bt[ nombre ] );
					// Without a dynamic property GetBlkDyn skips the reference, because here a
					// reference counts as dynamic only when it carries one.
					br.DynamicBlockReferencePropertyCollection.Add( new DynamicBlockReferenceProperty( "Visibilidad", "Abierta", "Abierta", "Cerrada" ) );
					espacio.AppendEntity( br );
					tr.AddNewlyCreatedDBObject( br, true );
				}
				tr.Commit();
			}
			Application.DocumentManager.MdiActiveDocument = new Document( db );

			// The add-in's part.
			Document doc = Application.DocumentManager.MdiActiveDocument;
			StringBuilder informe = new StringBuilder( "<html><body><table border=\"1\"><tr><th>Bloque</th><th>Referencias</th></tr>" );
			using ( Transaction tr = doc.TransactionManager.StartTransaction() )
			{
				BlockProgressWindow lectura = new BlockProgressWindow( "Leyendo los bloques dinámicos del dibujo...", doc.Database, tr );
				// ShowDialog gives false when the user presses Escape; comparing with true also
				// covers null, and either way no report is shown.
				if ( lectura.ShowDialog() != true )
					return;
				foreach ( KeyValuePair< string, BlockData.BlockDefinition > bloque in lectura.ListaBloquesDin )
					informe.AppendFormat( "<tr><td>{0}</td><td>{1}</td></tr>", WebUtility.HtmlEncode( bloque.Key ), bloque.Value.ListaBlqDin.Count );
			}
			informe.Append( "</table></body></html>" );

			new PrintPreviewWindow( informe.ToString() ).ShowDialog();
		}
	}
}
