/*
 * Removes, for each installed application that passes a version and key filter, one named registry
 * subtree under HKEY_LOCAL_MACHINE, while a window shows a wait message. The constructor builds
 * the filtered application list and starts a stopwatch. On load, a one-second one-shot timer runs
 * the removal and a 200 ms timer keeps polling. The window closes only once the removal has
 * finished and the minimum display time has passed. Applications whose subtree could not be
 * deleted are listed in a warning box.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Threading;
using System.Diagnostics;

namespace Cyvivex
{
  public partial class MainWindow : Window
  {
    /// <summary>
    /// One-shot timer that starts the removal one second after load, so the wait message is drawn
    /// first.
    /// </summary>
    DispatcherTimer _dpt1;
    DispatcherTimer _dpt2;
    int _dTick;
    decimal _contador;
    bool _finalizado;
    Stopwatch _sW;
    /// <summary>
    /// Minimum time in ms that the window stays open, checked against both the stopwatch and the
    /// tick count.
    /// </summary>
    double _dMin;

    public MainWindow()
    {
      InitializeComponent();
      // ......... No incluye aquellos programas que no encontrarían el correspondiente CAD de la versión seleccionada
      LAppsInst = ApliAcad.BuscaAplicacionesInstaladas(FiltraAplic);

      this._sW = new Stopwatch();
      this._sW.Start();
      this._dMin = 4000.0;
      this._dTick = 200;
    }
    /// <summary>
    /// Keeps an application only when its version group is in Vars.GrupoVers and the part of
    /// ClaveAplic from index 6 onward is in Vars.AppNums.
    /// </summary>
    bool FiltraAplic(ApliAcad apli)
    {
      if (!Vars.GrupoVers.Contains(apli.GrupoAplic.NumVers)) return false;
      if (!Vars.AppNums.Contains(apli.ClaveAplic.Substring(6))) return false;
      return true;
    }
    private void ConfigApplicaciones()
    {
      List<string> listErr = new List<string>();
      bool bOk = true;
      string clave;
      Microsoft.Win32.RegistryKey key;
      string[] subKeyNames;
      foreach (ApliAcad item in LAppsInst)
      {
        try
        {

          clave = item.ClaveReg + Vars.SUBCLVAPP;
          key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(clave);
          // Applications without this registry key are skipped and not reported as errors.
          if (key == null) continue;
          subKeyNames = key.GetSubKeyNames();
          if (subKeyNames.Contains(Vars.NOMCLVAPP))
          {
            try
            {
              Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(clave + Vars.NOMCLVAPP);
            }
            catch
            {
              listErr.Add(item.NomAplicLocal);
              bOk = false;
            }
          }
          key.Close();
        }
        catch
        {
          listErr.Add(item.NomAplicLocal);
          bOk = false;
        }
      }
      // bOk is false only after at least one name was added, so listErr.Count is 1 or more here.
      if (!bOk)
      {
        // Hides the window so that the warning is shown on its own.
        Hide();
        string sMsg = string.Format("«" + Vars.DESCRIP + "» " + Properties.Resources.MsgErrDins03, Msg01Mas("", Properties.Resources.MsgErrDins03a, Properties.Resources.MsgErrDins03s, listErr.Count));
        foreach (string item in listErr)
          sMsg = sMsg + Environment.NewLine + item;
        MessageBox.Show(sMsg, Vars.TITUL + Vars.CPYRGHT, MessageBoxButton.OK, MessageBoxImage.Warning);
      }
    }

    /// <summary>
    /// Chooses the format string by count: 0 uses msg0, 1 uses msg1, and any other value uses msgv;
    /// for example, a count of 3 formats msgv with parámetros.
    /// </summary>
    static string Msg01Mas(string msg0, string msg1, string msgv, int num, params object[] parámetros)
    {
      switch (num)
      {
        case 0: return string.Format(msg0, parámetros);
        case 1: return string.Format(msg1, parámetros);
        default: return string.Format(msgv, parámetros);
      }
    }

    internal ObservableCollection<ApliAcad> LAppsInst;

    private void WindowLoaded(object sender, RoutedEventArgs e)
    {
      Title = "Instalador" + Vars.CPYRGHT;
      this.TbMensaje.Inlines.Clear();
      this.TbMensaje.Inlines.Add("Desinstalando\n");
      this.TbMensaje.Inlines.Add(new Bold(new Run("«" + Vars.DESCRIP + "»")));
      this.TbMensaje.Inlines.Add("\n" + Properties.Resources.MsgDins01 + "\n\n");
      this.TbMensaje.Inlines.Add(new Italic(new Run(Properties.Resources.MsgEspere)));
      this._dpt1 = new DispatcherTimer();
      _dpt1.Tick += new EventHandler(this.Dpt1TimerTick1);
      this._dpt1.Interval = new TimeSpan(0, 0, 1);
      this._dpt1.Start();
      this._dpt2 = new DispatcherTimer();
      this._dpt2.Tick += new EventHandler(this.Dpt1TimerTick2);
      this._dpt2.Interval = new TimeSpan(0, 0, 0, 0, this._dTick);
      this._dpt2.Start();
    }

    void Dpt1TimerTick1(object sender, EventArgs e)
    {
      // Stops first so that the removal runs only once.
      this._dpt1.Stop();
      this.ProcesaDatos();
    }

    void ProcesaDatos()
    {
      if (LAppsInst != null)
      {
        ConfigApplicaciones();
      }
      // Set even when LAppsInst is null, so the polling timer can still close the window.
      this._finalizado = true;
    }

    void Dpt1TimerTick2(object sender, EventArgs e)
    {
      // With 4000/200 = 20, closing needs a pre-increment count above 20 (the 22nd tick) or more
      // than 4000 ms on the stopwatch started in the constructor, and it waits in either case
      // until _finalizado is true.
      if (this._contador++ > (int)(this._dMin / this._dTick) || this._sW.ElapsedMilliseconds > this._dMin)
      {
        if (this._finalizado)
        {
          this._dpt2.Stop();
          Close();
        }
      }
    }
  }
}
