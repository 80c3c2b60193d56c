/*
 * Shows the HTML report in a browser control and offers save, print, page setup and preview
 * through the browser's own dialogs. For a trial client, which teConnect always reports, the
 * print, preview and setup buttons are disabled.
 */
using System.Windows;

namespace App.BlockTools
{
	/// <summary>
	/// Interaction logic for PrintPreviewWindow.xaml
	/// </summary>
	public sealed partial class PrintPreviewWindow : Window
	{
		public PrintPreviewWindow()
		{
			this.InitializeComponent();
		}
		
		public PrintPreviewWindow( string informe )
		: this()
		{
			// The same temp file is overwritten on every call, written as UTF-16 with a byte-order
			// mark so the browser can detect the encoding.
			using ( System.IO.StreamWriter fich = new System.IO.StreamWriter(
				System.IO.Path.Combine( System.IO.Path.GetTempPath(), "CYVIVEX_Informe.htm" ),
				false, System.Text.Encoding.Unicode ) )
			{
				fich.Write( informe );
				fich.WriteLine();
			}
			 
			Browser.Navigate( System.IO.Path.Combine( System.IO.Path.GetTempPath(), "CYVIVEX_Informe.htm" ) );
			Browser.AllowNavigation = true;
			
			if ( teConnect.sist.ent.TipoCte.esTrial )
			{
				PrintButton.IsEnabled = false;
				PreviewButton.IsEnabled = false;
				SetupButton.IsEnabled = false;
			}
		}
		
		private void BtSalvarClick( object sender, RoutedEventArgs e )
		{
			Browser.ShowSaveAsDialog();
		}
		
		private void BtPrintClick( object sender, RoutedEventArgs e )
		{
			// The trial path prints straight away, without a dialog.
			if ( teConnect.sist.ent.TipoCte.esTrial )
			{
				Browser.Print();
			}
			else
			{
				Browser.ShowPrintDialog();			
			}
		}
		
		private void BtSetupClick( object sender, RoutedEventArgs e )
		{
			Browser.ShowPageSetupDialog();
		}
		
		private void BtPreviewClick( object sender, RoutedEventArgs e )
		{
			Browser.ShowPrintPreviewDialog();
		}
		
		void BtSalirClick(object sender, RoutedEventArgs e)
		{	
			Close();			
		}
	}
}
// Fin Código C#
