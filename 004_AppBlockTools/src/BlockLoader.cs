using System.Collections.Generic;

using Autodesk.AutoCAD.DatabaseServices;

namespace App.BlockTools
{
	/// <summary>
	/// Descripción: Lectura de los bloques dinámicos de un dibujo
	/// </summary>
	public static class BlockLoader
	{
		public delegate SortedList< string, BlockData.BlockDefinition > BlockReadHandler( Database dBase, Transaction acTrans, string nombreLista );

		public static BlockReadHandler BlockReader;

		/// <summary>
		/// Description: Lee las referencias de bloques dinámicos del espacio modelo y del espacio papel.
		///				 Devuelve un BlockDefinition por bloque dinámico, con su nombre como clave.
		/// </summary>
		/// <param name="dBase">Base de datos del dibujo</param>
		/// <param name="acTrans">Transacción con la que se abren los objetos</param>
		/// <param name="nombreLista">Nombre de la lista (no filtra)</param>
		public static SortedList< string, BlockData.BlockDefinition > GetBlkDyn( Database dBase, Transaction acTrans, string nombreLista )
		{
			SortedList< string, BlockData.BlockDefinition > lista = new SortedList< string, BlockData.BlockDefinition >();
			BlockTable bt = (BlockTable)acTrans.GetObject( dBase.BlockTableId, OpenMode.ForRead );

			foreach ( string espacio in new string[] { BlockTableRecord.ModelSpace, BlockTableRecord.PaperSpace } )
			{
				BlockTableRecord btrEspacio = (BlockTableRecord)acTrans.GetObject( bt[ espacio ], OpenMode.ForRead );
				foreach ( ObjectId id in btrEspacio )
				{
					DBObject obj = BlockData.OpenObject( id, acTrans, OpenMode.ForRead );
					if ( !BlockData.IsBlockReference( obj ) || !( (BlockReference)obj ).IsDynamicBlock )
						continue;

					BlockReference blqRef = (BlockReference)obj;
					BlockTableRecord btr = (BlockTableRecord)acTrans.GetObject( blqRef.DynamicBlockTableRecord, OpenMode.ForRead );
					BlockData.BlockDefinition def;
					if ( !lista.TryGetValue( btr.Name, out def ) )
					{
						def = new BlockData.BlockDefinition();
						def.DBObj = obj;
						def.BlqRef = blqRef;
						def.BTR = btr;
						def.NombreRef = blqRef.Name;
						def.NombreBloque = btr.Name;
						foreach ( DynamicBlockReferenceProperty prop in blqRef.DynamicBlockReferencePropertyCollection )
							def.ListaPropiedades.Add( new BlockData.DynamicPropertyInfo( prop ) );
						lista.Add( btr.Name, def );
					}
					def.ListaBlqDin.Add( id );
				}
			}
			return lista;
		}
	}
}
