using Autodesk.AutoCAD.DatabaseServices;

namespace App.BlockTools
{
	public static partial class BlockData
	{
		/// <summary>
		/// Description: Abre el objeto en la transacción indicada
		/// </summary>
		public static DBObject OpenObject( ObjectId id, Transaction acTrans, OpenMode modo )
		{
			return acTrans.GetObject( id, modo );
		}

		/// <summary>
		/// Description: Indica si el objeto es una referencia de bloque
		/// </summary>
		public static bool IsBlockReference( DBObject obj )
		{
			return obj is BlockReference;
		}
	}
}
