/*
 * Lists installed applications returned by ApliAcad.BuscaAplicacionesInstaladas and filtered by
 * FiltraAplic, lets the user tick them, and on accept writes a registry subkey under
 * HKEY_LOCAL_MACHINE for each ticked one. The constructor fills LAppsInst and binds it to DgDatos,
 * or, if the search returns null, shows a message and sets _salir so that WindowLoaded closes the
 * window. The all/none buttons raise _btTodo while they change every item, and SelecModif
 * refreshes the counter text and the Accept button after each change.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Microsoft.Win32;
using System.Windows.Documents;
using System.Security.Cryptography;

namespace Cyvivex
{
    public partial class MainWindow
    {
        // Este atributo no está relacionado con el bindig en modo Twoway
        // Para ello se debe usar un ObservableCollection
        internal ObservableCollection<ApliAcad> LAppsInst;
        /// <summary>
        /// Set only in the constructor when no list was obtained; the window is closed later, in
        /// WindowLoaded.
        /// </summary>
        private readonly bool _salir;
        /// <summary>
        /// True only while BtTodoClick or BtNingunoClick loops over the items, so that the check
        /// handlers return early if they are raised during the loop.
        /// </summary>
        private bool _btTodo;

        #region Constructores
        public MainWindow()
        {
            InitializeComponent();

            LAppsInst = ApliAcad.BuscaAplicacionesInstaladas(FiltraAplic);

            if (LAppsInst == null)
            {
                MessageBox.Show(Properties.Resources.MsgErrIns01 + " «" + Vars.DESCRIP + "» " +
                                Properties.Resources.MsgErrIns02,
                                Vars.TITUL + Vars.CPYRGHT,
                                MessageBoxButton.OK, 
                                MessageBoxImage.Exclamation);
                _salir = true;
                return;
            }

            DgDatos.ItemsSource = LAppsInst;
        }
        #endregion

        /// <summary>
        /// Keeps an application only if its version number is in Vars.GrupoVers and the part of
        /// ClaveAplic from the seventh character onward is in Vars.AppNums; Substring(6) throws if
        /// the key is shorter than six characters.
        /// </summary>
        private bool FiltraAplic(ApliAcad apli)
        {
            if (!Vars.GrupoVers.Contains(apli.GrupoAplic.NumVers))
                return false;
            
            if (!Vars.AppNums.Contains(apli.ClaveAplic.Substring(6)))
                return false;

            return true;
        }

        private void ConfigApplicaciones()
        {
           List<string> aplErr = new List<string>();

            bool aplOk = true;

            foreach (ApliAcad apli in LAppsInst)
            {
                if (!apli.Selec) continue;

                // The subkey path is the application's registry key followed by Vars.SUBCLVAPP and
                // Vars.NOMCLVAPP.
                string claveConvEstat = apli.ClaveReg + Vars.SUBCLVAPP + Vars.NOMCLVAPP;

                try
                {
                    // CreateSubKey opens the key or creates it; any exception here or in the lines
                    // below is handled by the catch, and the loop goes on with the next
                    // application.
                    RegistryKey regConvEstat = Registry.LocalMachine.CreateSubKey(claveConvEstat);
                    // Vars.LRutasApp is indexed by the version number, so a version with no entry
                    // throws and the application is reported as failed.
                    string rutaDirPyGen = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\')
                                          + "\\" + Vars.LRutasApp[apli.GrupoAplic.NumVers];

                    if (regConvEstat != null)
                    {
                        regConvEstat.SetValue("DESCRIPTION", Vars.DESCRIP, RegistryValueKind.String);
                        regConvEstat.SetValue("LOADCTRLS", 0x2, RegistryValueKind.DWord);
                        regConvEstat.SetValue("LOADER", rutaDirPyGen, RegistryValueKind.String);
                        regConvEstat.SetValue("MANAGED", 1, RegistryValueKind.DWord);
                        regConvEstat.Close();
                    }

                }
                catch
                {
                    // Each failed application is listed by its local name in the message shown
                    // after the loop.
                    aplErr.Add(apli.NomAplicLocal);
                    aplOk = false;
                }
            }


            if (!aplOk)
            {
                // The singular or plural text is chosen from the failure count, e.g. one failure
                // selects MsgErrIns03a. The count is at least one here, because aplOk is false
                // only after an entry was added.
                string msgBox = String.Format("«" + Vars.DESCRIP + "» " +
                                              Properties.Resources.MsgErrIns03,
                                              Msg01Mas("", Properties.Resources.MsgErrIns03a, Properties.Resources.MsgErrIns03s, 
                                                       aplErr.Count));
                foreach (string msg in aplErr)
                {
                    msgBox += "\n" + msg;
                }
                MessageBox.Show(msgBox, Vars.TITUL + Vars.CPYRGHT, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Chooses a format string by num: 0 uses msg0, 1 uses msg1, and any other value, negatives
        /// included, uses msgv. For example, cuenta 3 in SelecModif gives "{0} aplicaciones"
        /// formatted as "3 aplicaciones".
        /// </summary>
        private static string Msg01Mas(string msg0, string msg1, string msgv, int num, params object[] parámetros)
        {
            switch (num)
            {
                case 0:
                    return String.Format(msg0, parámetros);
                case 1:
                    return String.Format(msg1, parámetros);
                default:
                    return String.Format(msgv, parámetros);
            }
        }

        internal void SelecModif()
        {
            int cuenta = LAppsInst.Count(ele => ele.Selec);
            TbMensaje2.Text = Msg01Mas("0 aplicaciones", "Una aplicación", "{0} aplicaciones", cuenta, cuenta);
            // Accept stays disabled until at least one application is ticked.
            BtAceptar.IsEnabled = LAppsInst.Any(ap => ap.Selec);
        }

        #region Eventos
        private void WindowLoaded(object sender, RoutedEventArgs e)
        {
            // Close is called here rather than in the constructor.
            if (_salir)
            {
                Close();
                return;
            }

            Title = "Instalador" + Vars.CPYRGHT;
            TbMensaje.Inlines.Clear();
            TbMensaje.Inlines.Add(Properties.Resources.MsgSelec01 + "\n");
            TbMensaje.Inlines.Add(new Bold(new Run("«" + Vars.DESCRIP + "»")));
            BtAceptar.IsEnabled = false;

            TbMensaje2.Text = "0 aplicaciones";
        }

        private void BtNingunoClick(object sender, RoutedEventArgs e)
        {
            _btTodo = true;

            foreach (ApliAcad ap in LAppsInst)
            {
                ap.Selec = false;
            }
            
            SelecModif();
            _btTodo = false;
        }

        private void BtTodoClick(object sender, RoutedEventArgs e)
        {
            _btTodo = true;

            foreach (ApliAcad ap in LAppsInst)
            {
                ap.Selec = true;
            }

            SelecModif();
            _btTodo = false;
        }

        private void BtAceptarClick(object sender, RoutedEventArgs e)
        {
            ConfigApplicaciones();
            Close();
        }

        private void BtCancelarClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void OnAppCheck(object sender, RoutedEventArgs e)
        {
            if (_btTodo) return;

            // The check state is applied to the row currently selected in the grid, and only when
            // a row is selected.
            if (DgDatos.SelectedValue != null) 
                ((ApliAcad)DgDatos.SelectedValue).Selec = true;
            SelecModif();
        }

        private void OnAppUnCheck(object sender, RoutedEventArgs e)
        {
            if (_btTodo) return;

            if (DgDatos.SelectedValue != null)
                ((ApliAcad)DgDatos.SelectedValue).Selec = false;
            SelecModif();
        }
        #endregion
    }
}
