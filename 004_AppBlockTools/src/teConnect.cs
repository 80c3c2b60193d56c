using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace App.BlockTools
{
	/// <summary>
	/// Descripción: Conexión con el documento activo de AutoCAD y con el tipo de licencia del cliente
	/// </summary>
	internal static class teConnect
	{
		/// <summary>
		/// Description: Base de datos del documento activo
		/// </summary>
		internal static Database GetBaseDatosActiva()
		{
			return Application.DocumentManager.MdiActiveDocument.Database;
		}

		/// <summary>
		/// Description: Propiedades de resumen de la base de datos
		/// </summary>
		internal static DatabaseSummaryInfo GetBDInfoSum( Database dB )
		{
			return dB.SummaryInfo;
		}

		internal static class sist
		{
			internal static class ent
			{
				internal static class TipoCte
				{
					/// <summary>
					/// Description: Licencia de prueba. No hay servidor de licencias al que preguntar,
					///				 así que el cliente es siempre de prueba.
					/// </summary>
					internal static bool esTrial
					{
						get
						{
							return true;
						}
					}
				}
			}
		}
	}
}
