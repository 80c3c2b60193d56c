/*
 * Finds which products from a fixed list are installed, by reading subkeys under
 * HKEY_LOCAL_MACHINE. ListaGruposApps builds one GrupoApps per release, and each group holds
 * template ApliAcad objects that passed the caller's FiltraApp predicate.
 * BuscaAplicacionesInstaladas then walks each group's registry key and splits subkey names of the
 * form prefix:language. For every subkey that also has an Applications child key, it clones the
 * matching template. Each clone carries its full registry path and language, and setting Idioma
 * fills NomAplicLocal for display. Selec raises PropertyChanged so a bound view can track which
 * entries are selected.
 */
namespace Cyvivex
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Linq;
    using System.Windows;
    
    using Microsoft.Win32;

    /// <summary>
    /// Clase aplicación (excepto las aplicaciones de adicionales)
    /// </summary>
    public class ApliAcad : INotifyPropertyChanged
    {
        #region PropertyChanged event
        /// <summary> Evento para la implementación de la interface INotifyPropertyChanged </summary>
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary> Evento para la implementación de la interface INotifyPropertyChanged </summary>
        private void OnPropertyChanged(string info)
        {
            // With no subscribers the event field is null, so invoking it without this check would
            // throw a NullReferenceException.
            if (PropertyChanged != null)
            {
                // Passes the property name so bindings refresh only that property; in this class
                // only the Selec setter calls this method.
                PropertyChanged(this, new PropertyChangedEventArgs(info));
            }
        }
        #endregion

        #region Constructores
        /// <summary>
        /// Constructor para la lista inicial
        /// </summary>
        /// <param name="prefijoReg"></param>
        /// <param name="nombreAplic"></param>
        /// <param name="grupoAps"></param>
        internal ApliAcad(string prefijoReg, string nombreAplic, GrupoApps grupoAps)
        {
            // Stores the registry prefix exactly as given. The search compares it with an
            // upper-cased subkey prefix using ordinal equality, so list entries must already be
            // upper case, as the ones in ListaGruposApps are.
            this.ClaveAplic = prefijoReg;
            this.NomAplic  = nombreAplic;
            // ClaveReg and Idioma stay unset here, so NomAplicLocal is null on these templates;
            // only the clones made by the search receive a registry path and a language.
            this.GrupoAplic = grupoAps;
        }
        #endregion

        #region Métodos staticos
        /// <summary>
        /// Busca las aplicaciones instaladas
        /// Los datos de las aplicaciones pueden estar en:
        ///     Registro: HKLM\SOFTWARE\Autodesk\AutoCAD\R18.0\ACAD-D01:407\Applications
        /// </summary>
        /// <param name="fltr"></param>
        /// <returns></returns>
        internal static ObservableCollection<ApliAcad> BuscaAplicacionesInstaladas(FiltraApp fltr)
        {
            // Results accumulate release by release, newest first as ListaGruposApps orders them,
            // and within a release in GetSubKeyNames order.
            ObservableCollection<ApliAcad> ListApps = new ObservableCollection<ApliAcad>();
            ApliAcad apl;

            // The filter has already been applied while the list was built, so a release whose
            // templates were all rejected never reaches this loop and its key is never opened.
            foreach (GrupoApps grpApps in ListaGruposApps(fltr))
            {
                // OpenSubKey returns null when the release key does not exist, which here means
                // that release is not installed; the key is opened read-only.
                RegistryKey rkReg = Registry.LocalMachine.OpenSubKey(grpApps.ClaveReg);
                if (rkReg != null)
                {
                    foreach (string nomClave in rkReg.GetSubKeyNames())
                    {
                        // Subkey names are expected as prefix:language. For ACAD-E001:409, pos is
                        // 9; a name without a colon gives -1 and is skipped.
                        int pos = nomClave.IndexOfAny(new char[] { ':' });

                        if (pos >= 0)
                        {
                            // The text after the colon, upper-cased, is looked up in the
                            // IdiomaAplic table. For ACAD-E001:409 that text is 409; a code not in
                            // the table yields null, and the whole subkey is ignored.
                            IdiomaAplic idioma = IdiomaAplic.Idioma(nomClave.Substring(pos + 1).ToUpper());
                            // si encuentra el idioma tiene que seguir instalando
                            if (idioma != null)
                            {
                                // Upper-casing makes the match independent of how the registry
                                // cases the name; ACAD-E001:409 yields ACAD-E001.
                                string prefijoAplic = nomClave.Substring(0, pos).ToUpper();

                                // buscamos si la clave corresponde a un clave de la lista de aplicaciones
                                foreach (ApliAcad app in grpApps.ListaApps)
                                {
                                    // Ordinal, case-sensitive string equality against the template
                                    // key.
                                    if (app.ClaveAplic == prefijoAplic)
                                    {
                                        // y si el grupo y la aplicación están instalados
                                        string rutaClave = grpApps.ClaveReg + @"\" + nomClave;
                                        // The product counts as installed only with an
                                        // Applications child key. With SUBCLVAPP the path becomes
                                        // the release key plus \ACAD-E001:409\Applications\, and a
                                        // product subkey without that child is not reported.
                                        RegistryKey rkClaveRegApp = Registry.LocalMachine.OpenSubKey(rutaClave + Vars.SUBCLVAPP);
                                        if (rkClaveRegApp != null)
                                        {
                                            // estamos en una clave de la lista de instalables, está instalado el grupo y la aplicacion
                                            // añadimos la clave encontrada y continuamos
                                            // creamos un objeto nuevo
                                            apl = (ApliAcad)app.MemberwiseClone();
                                            // MemberwiseClone makes a shallow copy, so the clone
                                            // shares GrupoAplic with its template and starts with
                                            // the template's Selec value. Only ClaveReg and Idioma
                                            // are then set for each installation.
                                            apl.ClaveReg = rutaClave;
                                            // Assigning through the Idioma property also builds
                                            // NomAplicLocal: the template name, then " - ", then
                                            // the language name.
                                            apl.Idioma = idioma;

                                            ListApps.Add(apl);
                                            // The Applications key was opened only to test that it
                                            // exists, so it is closed straight away.
                                            rkClaveRegApp.Close();
                                        }
                                        // Stops at the first template with the same key whether or
                                        // not the Applications key existed, so one subkey yields
                                        // at most one result. One template can still match several
                                        // subkeys that differ only in language, giving one clone
                                        // per language.
                                        break;
                                    }
                                }
                            }
                        }
                    }
                    // Releases the release key once all of its subkeys have been examined.
                    rkReg.Close();
                }
            }

            // An empty result becomes null rather than an empty collection, so callers must test
            // for null before iterating or binding.
            if (ListApps.Count != 0)
                return ListApps;
            else
                return null;
        }

        #endregion

        #region Métodos privados static
        /// <summary>
        /// Delegado para filtrar aplicaciones a instalar
        /// </summary>
        /// <param name="aplic"></param>
        /// <returns></returns>
        internal delegate bool FiltraApp(ApliAcad aplic);
        /// <summary>
        /// Una lista de los grupos de aplicaciones que hay en el registro
        /// </summary>
        /// <returns></returns>
        private static IEnumerable<GrupoApps> ListaGruposApps(FiltraApp fltr)
        {
            // Builds the list newest release first; that order is the order in which
            // BuscaAplicacionesInstaladas scans releases and adds results.
            List<GrupoApps> grps = new List<GrupoApps>();
            GrupoApps gr;

            #region >>>*** AutoCAD 2015
            // cl holds the key prefix shared by one release's products, and each entry appends a
            // product suffix: ACAD-E plus 001 gives ACAD-E001.
            string cl = "ACAD-E";
            // Major 20 and minor 0 give NumVers 20.0, so this group's registry key ends in R20.0.
            gr = new GrupoApps(20, 0, "2015");
            // AddApp appends the group's Version to the name, so this template is shown with "
            // 2015" at the end. It is kept only if fltr returns true for it.
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            // A group is kept only if the filter let at least one product through; otherwise its
            // registry key is never opened.
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            #region >>>*** AutoCAD 2014
            // cl is reassigned and a new GrupoApps is created for each release, so templates never
            // carry over from one release to the next.
            cl = "ACAD-D";
            // The 2014 and 2013 releases share major 19, so their registry keys differ only in the
            // minor number: R19.1 and R19.0.
            gr = new GrupoApps(19, 1, "2014");
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            #region >>>*** AutoCAD 2013
            cl = "ACAD-B";
            gr = new GrupoApps(19, 0, "2013");
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "003", "Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "ADT for Raster Design", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Inventor Professional for Routed Systems", fltr);
            gr.AddApp(cl + "015", "Inventor Professional for Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "018", "Civil 3D Land Desktop Companion", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            gr.AddApp(cl + "024", "Autodesk Civil", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            #region >>>*** AutoCAD 2012
            cl = "ACAD-A";
            // The 2012, 2011 and 2010 releases share major 18, with minors 2, 1 and 0 giving keys
            // R18.2, R18.1 and R18.0.
            gr = new GrupoApps(18, 2, "2012");
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "003", "Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "ADT for Raster Design", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Inventor Professional for Routed Systems", fltr);
            gr.AddApp(cl + "015", "Inventor Professional for Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "018", "Civil 3D Land Desktop Companion", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            gr.AddApp(cl + "024", "Autodesk Civil", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            #region >>>*** AutoCAD 2011
            cl = "ACAD-9";
            gr = new GrupoApps(18, 1, "2011");
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "003", "Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "ADT for Raster Design", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Inventor Professional for Routed Systems", fltr);
            gr.AddApp(cl + "015", "Inventor Professional for Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "018", "Civil 3D Land Desktop Companion", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            gr.AddApp(cl + "024", "Autodesk Civil", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2010
            cl = "ACAD-8";
            gr = new GrupoApps(18, 0, "2010");
            gr.AddApp(cl + "000", "AutoCAD Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "AutoCAD Map 3D", fltr);
            gr.AddApp(cl + "003", "Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "ADT for Raster Design", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Inventor Professional for Routed Systems", fltr);
            gr.AddApp(cl + "015", "Inventor Professional for Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "018", "Civil 3D Land Desktop Companion", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            gr.AddApp(cl + "024", "Autodesk Civil", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            gr.AddApp(cl + "029", "AutoCAD ecscad", fltr);
            gr.AddApp(cl + "030", "AutoCAD Structural Detailing", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            #region >>>*** AutoCAD 2009
            cl = "ACAD-7";
            // Display names differ from release to release, but matching uses only the key string,
            // never the name.
            gr = new GrupoApps(17, 2, "2009");
            gr.AddApp(cl + "000", "Autodesk Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "00A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "Map", fltr);
            gr.AddApp(cl + "003", "Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "ADT for Raster Design", fltr);
            gr.AddApp(cl + "013", "Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Inventor Professional for Routed Systems", fltr);
            gr.AddApp(cl + "015", "Inventor Professional for Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID - 2D", fltr);
            gr.AddApp(cl + "017", "AutoCAD Plant 3D", fltr);
            gr.AddApp(cl + "018", "Civil 3D Land Desktop Companion", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            gr.AddApp(cl + "028", "DWG TrueView", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2008
            cl = "ACAD-6";
            gr = new GrupoApps(17, 1, "2008");
            gr.AddApp(cl + "000", "Autodesk Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            // This entry uses its own prefix instead of cl, so it matches subkeys named
            // AOEM-600A:language; ClaveTipo still yields 00A.
            gr.AddApp("AOEM-600A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "Autodesk Map 3D", fltr);
            gr.AddApp(cl + "003", "Mechanical Desktop for Autodesk Inventor Series", fltr);
            gr.AddApp(cl + "004", "AutoCAD Architecture", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "AutoCAD MEP", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Autodesk Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "Autodesk Architectural Desktop with Autodesk Raster Design", fltr);
            gr.AddApp(cl + "013", "Mechanical Desktop for Autodesk Inventor Professional", fltr);
            gr.AddApp(cl + "014", "Mechanical Desktop for Autodesk Inventor Professional Routed Systems", fltr);
            gr.AddApp(cl + "015", "Mechanical Desktop for Autodesk Inventor Professional Simulation", fltr);
            gr.AddApp(cl + "016", "AutoCAD P&ID", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "023", "Autodesk Topobase Client", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2007
            cl = "ACAD-5";
            gr = new GrupoApps(17, 0, "2007");
            gr.AddApp(cl + "000", "Autodesk Civil 3D", fltr);
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp("AOEM-500A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "002", "Autodesk Map 3D", fltr);
            gr.AddApp(cl + "003", "Mechanical Desktop for Autodesk Inventor Series", fltr);
            gr.AddApp(cl + "013", "Mechanical Desktop for Autodesk Inventor Professional", fltr);
            gr.AddApp(cl + "004", "Autodesk Architectural Desktop", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "Autodesk Building Systems", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Autodesk Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            gr.AddApp(cl + "012", "Autodesk Architectural Desktop with Autodesk Raster Design", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2006
            cl = "ACAD-4";
            gr = new GrupoApps(16, 2, "2006");
            gr.AddApp(cl + "001", "AutoCAD", fltr);
            gr.AddApp(cl + "002", "Map", fltr);
            gr.AddApp(cl + "003", "Mechanical Desktop for AIS", fltr);
            gr.AddApp(cl + "004", "Architectural Desktop", fltr);
            gr.AddApp(cl + "005", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "006", "Building Systems", fltr);
            gr.AddApp(cl + "007", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "008", "Land Desktop", fltr);
            gr.AddApp(cl + "009", "AutoCAD LT", fltr);
            // Likewise a separate prefix; ClaveTipo of AOEM-4001 yields 001.
            gr.AddApp("AOEM-4001", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "013", "Mechanical Desktop for AIP", fltr);
            gr.AddApp(cl + "022", "Autodesk Utility Design", fltr);
            gr.AddApp(cl + "000", "Autodesk Civil 3D", fltr);
            gr.AddApp(cl + "012", "Architectural Desktop w/Raster Design", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2005
            cl = "ACAD-3";
            gr = new GrupoApps(16, 1, "2005");
            // The 2005 and 2004 releases use two-character suffixes, so keys look like ACAD-301
            // and ClaveTipo returns 01 rather than three characters.
            gr.AddApp(cl + "01", "AutoCAD", fltr);
            gr.AddApp(cl + "02", "Map", fltr);
            gr.AddApp(cl + "03", "Mechanical Desktop for AIS", fltr);
            gr.AddApp(cl + "04", "Architectural Desktop", fltr);
            gr.AddApp(cl + "05", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "06", "Building Systems", fltr);
            gr.AddApp(cl + "07", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "08", "Land Desktop", fltr);
            gr.AddApp(cl + "09", "AutoCAD LT", fltr);
            gr.AddApp(cl + "0A", "AutoCAD OEM", fltr);
            gr.AddApp(cl + "11", "AutoCAD Neo X1", fltr);
            gr.AddApp(cl + "13", " Mechanical Desktop for AIP", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion
            
            #region >>>*** AutoCAD 2004
            cl = "ACAD-2";
            gr = new GrupoApps(16, 0, "2004");
            gr.AddApp(cl + "01", "AutoCAD", fltr);
            gr.AddApp(cl + "02", "AutoCAD MAP", fltr);
            gr.AddApp(cl + "03", "AutoCAD Mechanical Desktop", fltr);
            gr.AddApp(cl + "04", "AutoCAD Architectural Desktop", fltr);
            gr.AddApp(cl + "05", "AutoCAD Mechanical", fltr);
            gr.AddApp(cl + "06", "Building Systems", fltr);
            gr.AddApp(cl + "07", "AutoCAD Electrical", fltr);
            gr.AddApp(cl + "08", "Land Development Desktop", fltr);
            gr.AddApp(cl + "13", "Mechanical Desktop 2004", fltr);
            gr.AddApp(cl + "15", "Mechanical 2004 DX English", fltr);
            gr.AddApp(cl + "18", "Civil Series 2004 English:", fltr);
            gr.AddApp(cl + "23", "Mechanical 2004 DX English", fltr);
            if (gr.ListaApps.Count > 0)
                grps.Add(gr);
            #endregion

            // The list is empty if the filter rejected every template, and in that case the search
            // returns null.
            return grps;
        }
        #endregion

        #region Miembros
        /// <summary> Idioma del registro para la aplicación actual </summary>
        private IdiomaAplic _idioma = null;
        /// <summary> selección de la aplicación </summary>
        private bool _selec = false;
        #endregion

        #region Miembros publicos
        /// <summary> Selección de la aplicación </summary>
        public bool Selec
        { get { return _selec; } set { _selec = value; OnPropertyChanged("Selec"); } }
        #endregion

        #region Propiedades (automáticas) privadas
        /// <summary> Nombre visual de la aplicación (no tiene por qué corresponder con el de la ruta), carga inicial (Autocad Architecture, ...) </summary>
        internal string NomAplic { get; private set; }
        /// <summary> Parte de la clave de registro que diferencia el programa (ACAD-0xx, ...) </summary>
        internal string ClaveAplic { get; private set; }
        /// <summary> Puntero al grupo (siempre se debe de crear la aplicación dentro de su grupo. </summary>
        internal GrupoApps GrupoAplic { get; set; }
        /// <summary> Ruta en el registro de la aplicación (ACAD-0xx:04xx) </summary>
        internal string ClaveReg { get; set; }
        #endregion

        #region Propiedades (automáticas) publicas
        /// <summary> Nombre visual de la aplicación incluyendo su idioma </summary>
        public string NomAplicLocal { get; private set; }
        #endregion

        #region Propiedades de acceso
        /// <summary> Parte de la clave del registro de aplicación (0xx, ...) </summary>
        internal string ClaveTipo
        {
            // Takes the product suffix from ClaveAplic by splitting on '-' and ':' and dropping
            // the first character of the second piece, the release character. ACAD-E001 gives E001
            // and then 001, AOEM-600A gives 00A, and ACAD-301 gives 01.
            get
            {
                // Splitting on both separators means a key that also carries a language part, such
                // as ACAD-E001:409, still gives E001 as its second piece.
                var lct = this.ClaveAplic.Split(new char[] { '-', ':' });
                // With no separator there is only one piece, so the last three characters are used
                // instead; this branch requires a key at least three characters long.
                if (lct.Count() < 2)
                    return this.ClaveAplic.Substring(this.ClaveAplic.Length-3);
                else
                    return lct[1].Substring(1);
            }
        }

        /// <summary>
        /// Idioma de la aplicación y su nombre de idioma
        /// </summary>
        internal IdiomaAplic Idioma
        {
            get { return this._idioma; }
            // Setting the language also recomputes NomAplicLocal, so the display name stays in
            // step only when the language is set through this property rather than through
            // _idioma.
            set
            {
                this._idioma = value;
                // A null language gives the plain name. Otherwise " - " and the language name are
                // appended, so code 409 gives the template name followed by " - English".
                if (_idioma == null)
                    this.NomAplicLocal = this.NomAplic;
                else
                    this.NomAplicLocal = this.NomAplic + " - " + this.Idioma.Nombre;
            }
        }
        #endregion
    }
}
