/*
 * Modal dialog that reads the drawing's dynamic blocks on a thread-pool thread while its caption
 * is shown, and closes with DialogResult true once the result is in. WindowLoaded starts two
 * dispatcher timers: the first fires once after 200 ms and starts BlockLoader.GetBlkDyn through
 * BeginInvoke. The callback stores the list and raises a flag, which the second timer polls every
 * 100 ms. Escape stops both timers and closes with false, and the caller reads ListaBloquesDin
 * after ShowDialog returns.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;
using System.Windows.Threading;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;

namespace App.BlockTools
{
	public sealed partial class BlockProgressWindow: System.Windows.Window
    {
        // Ctor por defecto
        private BlockProgressWindow()
        {
            this.InitializeComponent();
        }

        // Ctor
        public BlockProgressWindow( 
			string caption,
            Database dBase,
            Transaction acTrans )
        : this()
        {
			MessageText.Text = caption;
			mydBase = dBase;
			myTrans = acTrans;
			milisegs = new System.Diagnostics.Stopwatch();
			milisegs.Start();
			maxTiempo = 4000.0;
			maxContador = 100;
        }

		// para devolver la lista de bloques dinámicos asociada al fichero seleccionado
		public SortedList< string, BlockData.BlockDefinition > ListaBloquesDin
		{
			get
			{
				return listaBlqDin;
			}
		}

		private readonly Database mydBase;
		private readonly Transaction myTrans;
		private SortedList< string, BlockData.BlockDefinition > listaBlqDin;
		private System.Windows.Threading.DispatcherTimer dpt1;
		private System.Windows.Threading.DispatcherTimer dpt2;
		private decimal contador = 0;
		private bool samaphoreVarLoad = false;
		private readonly System.Diagnostics.Stopwatch milisegs;
		private readonly double maxTiempo;
		private readonly int maxContador;
		
		private void loadBlock()
		{
			// The delegate is kept in a static field because EndInvoke, called in the callback,
			// must run on the same delegate instance that began the call.
			BlockLoader.BlockReader = new BlockLoader.BlockReadHandler( BlockLoader.GetBlkDyn );
			BlockLoader.BlockReader.BeginInvoke( mydBase, myTrans, "CYVIVEX_FICH_LANDRAW_DIN", new AsyncCallback( loadBlockCallBack ), null );
		}

		private void loadBlockCallBack( IAsyncResult result )
		{
			listaBlqDin = BlockLoader.BlockReader.EndInvoke( result );
			samaphoreVarLoad = true;
		}

		private void Dpt1TimerTick2( object sender, EventArgs e )
		{
			if ( samaphoreVarLoad )
			{
				if ( listaBlqDin != null && listaBlqDin.Count != 0 )
				{
					// With blocks found, the dialog stays open until one of two things happens:
					// the counter, checked before its increment, passes 4000 / 100 = 40, which is
					// the 42nd tick after loading, or 4000 ms have gone by since construction.
					// Whichever comes first closes it. A null or empty list closes it on the next
					// tick.
					if ( !( (contador++) > (int)( maxTiempo / maxContador ) || milisegs.ElapsedMilliseconds > maxTiempo ) )
						return;
				}
				dpt2.Stop();
				DialogResult = true;
				Close();
			}
		}

		private void Dpt1TimerTick1( object sender, EventArgs e )
		{
			dpt1.Stop();
			loadBlock();
		}

		private void WindowLoaded( object sender, RoutedEventArgs e )
		{
			// primer temporizador
			dpt1 = new DispatcherTimer();
			dpt1.Tick += new EventHandler( Dpt1TimerTick1 );
			dpt1.Interval = new TimeSpan( 0, 0, 0, 0, 200 );
			dpt1.Start();

			// segundo temporizador
			dpt2 = new DispatcherTimer();
			dpt2.Tick += new EventHandler( Dpt1TimerTick2 );
			dpt2.Interval = new TimeSpan( 0, 0, 0, 0, maxContador );
			dpt2.Start();
		}

		private void WindowKeyUp( object sender, KeyEventArgs e )
		{
			switch ( e.Key )
			{
				case Key.Escape:
					dpt1.Stop();
					dpt2.Stop();
					DialogResult = false;
					Close();
					break;
			}
		}
		
    }
}
// Fin Código C#
