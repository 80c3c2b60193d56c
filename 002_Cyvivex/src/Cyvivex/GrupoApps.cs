namespace Cyvivex
{
    using System.Collections.Generic;

    /// <summary>
    /// Clase grupo de aplicaciones de AutoCAD.
    /// Esta clase permite conocer en que grupo de aplicaciones está instalado cada aplicación.
    /// Inicialmente se cargan los grupos (y luego sus aplicaciones) iguales que los que hay en el registro.
    /// </summary>
    public class GrupoApps
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="verMajor"></param>
        /// <param name="verMinor"></param>
        /// <param name="version"></param>
        internal GrupoApps(int verMajor, int verMinor, string version)
        {
            this.VerMajor = verMajor;
            this.VerMinor = verMinor;
            this.Version = version;
            this.ListaApps = new List<ApliAcad>();
        }

        internal void AddApp(string prefijoReg, string nombreAplic, ApliAcad.FiltraApp fltr)
        {
            var ac = new ApliAcad(prefijoReg, nombreAplic + " " + this.Version, this);
            if (fltr(ac))
                this.ListaApps.Add(ac);
        }

        /// <summary> Versión completa para comparar con AutoCAD (mayor.menor) </summary>
        internal string NumVers { get { return this.VerMajor + "." + this.VerMinor; } }
        /// <summary> Versiones para comparar con AutoCAD, parte alta </summary>
        internal int VerMajor { get; private set; }
        /// <summary> Versiones para comparar con AutoCAD, parte baja </summary>
        internal int VerMinor { get; private set; }
        /// <summary> Versiones a mostrar (AutoCAD 2011, ...) </summary>
        internal string Version { get; private set; }
        /// <summary> La ruta del registro de la versión </summary>
        internal string ClaveReg { get { return @"Software\Autodesk\AutoCAD\R" + this.NumVers; } }
        /// <summary> Lista de aplicaciones a instalar </summary>
        internal List<ApliAcad> ListaApps { get; private set; }
    }
}
