/*
 * Lays a WPF element out on a single fixed page sized from the default printer's printable area,
 * and reports the default and installed printer names.
 */
using System;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Markup;

namespace App.BlockTools
{
	internal static class FixedDocumentPrinter
	{
		private const int DocumentPropertiesMode = 14;

		[DllImport("kernel32.dll", EntryPoint = "GlobalLock")]
		private static extern IntPtr GlobalLock(IntPtr handle);

		[DllImport("kernel32.dll", EntryPoint = "GlobalUnlock")]
		private static extern bool GlobalUnlock(IntPtr handle);

		[DllImport("kernel32.dll", EntryPoint = "GlobalFree")]
		private static extern bool GlobalFree(IntPtr handle);

		[DllImport("winspool.Drv", CallingConvention = CallingConvention.StdCall, EntryPoint = "DocumentPropertiesW", ExactSpelling = true, SetLastError = true)]
		private static extern int DocumentProperties(IntPtr windowHandle, IntPtr printerHandle, [MarshalAs(UnmanagedType.LPWStr)] string deviceName, IntPtr devModeOutput, IntPtr devModeInput, int mode);

		public static FixedDocument GetFixedDocument(FrameworkElement toPrint)
		{
			PrinterSettings printerSettings = new PrinterSettings();
			System.Drawing.RectangleF printableArea = printerSettings.DefaultPageSettings.PrintableArea;
			// 40 is taken off each dimension for a 20-unit margin on every side, which is where
			// the element is arranged; a printable area of 800 by 1100 gives a page of 760 by
			// 1060.
			Size pageSize = new Size(printableArea.Width - 40f, printableArea.Height - 40f);
			FixedDocument document = new FixedDocument();
			// Measure and Arrange run before the element goes on the page so its layout is
			// settled. The element must have no other parent, or adding it to the page's children
			// throws.
			toPrint.Measure(pageSize);
			toPrint.Arrange(new Rect(20.0, 20.0, pageSize.Width, pageSize.Height));
			PageContent pageContent = new PageContent();
			FixedPage fixedPage = new FixedPage();
			fixedPage.Width = pageSize.Width;
			fixedPage.Height = pageSize.Height;
			fixedPage.Children.Add(toPrint);
			((IAddChild)pageContent).AddChild(fixedPage);
			document.Pages.Add(pageContent);
			return document;
		}

		public static string DefaultPrinterName
		{
			get
			{
				return new PrinterSettings().PrinterName;
			}
		}

		public static PrinterSettings.StringCollection PrinterNames
		{
			get
			{
				return PrinterSettings.InstalledPrinters;
			}
		}
	}
}
