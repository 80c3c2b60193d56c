namespace Cyvivex
{
    using System.Collections.Generic;
    using System.Linq;

    public sealed class Vars
    {
        internal const string TITUL = "Conversor de Bloques Dinámicos"; // Titulo interno
        internal const string VRSN = " 1.4 para AutoCAD 2011 a 2015"; // Version del programa para Help>Acerca
        internal const string CPYRGHT = "  © 2014 Cyvivex S.L."; // Buscar Copyright para Help>Acerca (subtexto de derecha)

        internal const string DESCRIP = "Conversor de Bloques Dinámicos 1.4 para AutoCAD 2011 a 2015"; // Para instalador

        // Constantes para buscar aplicaciones instaladas
        internal const string SUBCLVAPP = "\\Applications\\";
        internal const string NOMCLVAPP = "cyvivexConvEstat"; // nombre para buscar en MenuGroup="cyvivexConvEstat" o cyvivexConvEstat.xml o cyvivexConvEstat.dll la version mas alta (ordinal)


        /// <summary>
        /// Lista clave-valor de las aplicaciones a instalar.
        /// La CLAVE es la versión de AutoCAD en que se instala.
        /// El VALOR es la ruta de la aplicación a instalar.
        /// </summary>
        internal static readonly SortedList<string, string> LRutasApp = new SortedList<string, string>() {
            {"18.1", "cyvivexConvEstat181.dll"},
            {"18.2", "cyvivexConvEstat182.dll"},
            {"19.0", "cyvivexConvEstat190.dll"},
            {"19.1", "cyvivexConvEstat191.dll"},
            {"20.0", "cyvivexConvEstat200.dll"},
        };

        /// <summary>
        /// Lista de las versiones a la que instala
        /// </summary>
        internal static readonly List<string> GrupoVers = LRutasApp.Keys.ToList<string>();

        /// <summary>
        /// Números de aplicación instalables:
        /// . 000 - AutoCAD Civil 3D
        /// . 001 - AutoCAD
        /// . 002 - AutoCAD Map 3D
        /// . 004 - AutoCAD Architecture
        /// . 005 - AutoCAD Mechanical
        /// . 006 - AutoCAD MEP
        /// . 007 - AutoCAD Electrical
        /// . 016 - AutoCAD P&ID - 2D
        /// . 017 - AutoCAD Plant 3D
        /// . 029 - AutoCAD ecscad
        /// . 030 - AutoCAD Structural Detailing
        /// </summary>
        internal static readonly List<string> AppNums = new List<string>() { "000", "001", "002", "004", "005", "006", "007", "016", "017", "029", "030", };

        /// <summary> Tamaño linea resultado </summary>
        internal const int ALin = 65;
    }
}
