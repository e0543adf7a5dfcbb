/*
 * Shows the printer driver's document properties dialog for the printer named in a
 * PrinterSettings, starting from that object's current DEVMODE. The steps run in order: open the
 * printer, lock the settings' DEVMODE, ask the driver for the DEVMODE size, allocate an output
 * buffer of that size, then run the dialog. Only when the user confirms is the edited DEVMODE
 * applied to the settings and their default page settings, and also written to the printer as its
 * per-user default.
 */
using System;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using WinSpool;

namespace oblavia
{
	/// <summary>
	/// cPrinterPropertiesDialog - This class is the wrapper class for the
	/// printer properties dialog for a printer.
	/// </summary>
	public class cPrinterPropertiesDialog
	{
		[DllImport("kernel32.dll")]
		private static extern IntPtr GlobalLock(IntPtr hMem);
		
		[DllImport("kernel32.dll")]
		private static extern bool GlobalUnlock(IntPtr hMem);
		
		[DllImport("kernel32.dll")]
		private static extern bool GlobalFree(IntPtr hMem);

		/// <summary>
		/// Method to open and manage the configuration of the
		/// driver specific printer settings
		/// </summary>
		/// <param name="printerSettings">the printer settings to
		/// configure</param>
		/// <returns>the configured printer settings</returns>
		public static PrinterSettings OpenPrinterPropertiesDialog(System.IntPtr hwnd, PrinterSettings printerSettings)
		{
			IntPtr hPrinter = IntPtr.Zero;
			PrinterDefaults defaults = new PrinterDefaults();
			defaults.DesiredAccess = PrinterAccessFlags.Use;

			if(WinSpoolFunctions.OpenPrinter(printerSettings.PrinterName, out hPrinter, ref defaults) == true)
			{
				IntPtr hDevMode = printerSettings.GetHdevmode(printerSettings.DefaultPageSettings);
				IntPtr pDevMode = GlobalLock(hDevMode);
				// Mode None with no buffers returns the size in bytes of the full DEVMODE, driver
				// data included, so the output buffer can hold all of it.
				int iDevModeSize = WinSpoolFunctions.DocumentProperties(hwnd, IntPtr.Zero, printerSettings.PrinterName, IntPtr.Zero, IntPtr.Zero, DocumentPropertiesModeFlags.None);
				IntPtr hDevModeNew = Marshal.AllocHGlobal(iDevModeSize);
				DocumentPropertiesModeFlags _mode = DocumentPropertiesModeFlags.OutBuffer | DocumentPropertiesModeFlags.InPrompt | DocumentPropertiesModeFlags.InBuffer;
				// InBuffer starts the dialog from the current settings, InPrompt shows it, and
				// OutBuffer writes the edited DEVMODE into hDevModeNew.
				int retval = WinSpoolFunctions.DocumentProperties(hwnd, hPrinter, printerSettings.PrinterName, hDevModeNew, pDevMode, _mode);

				if (retval == (int)WinSpoolFunctions.DLLReturnValue.IDOK)
				{
					printerSettings.SetHdevmode(hDevModeNew);
					printerSettings.DefaultPageSettings.SetHdevmode(hDevModeNew);

					// refresh the printer settings
					WinSpool.PrinterInfo9 printerInfo9 = new WinSpool.PrinterInfo9();
					printerInfo9.pDevMode = hDevModeNew;
					IntPtr hAllocPrinterInfo9 = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(WinSpool.PrinterInfo9)));
					Marshal.StructureToPtr(printerInfo9, hAllocPrinterInfo9, true);
					// Level 9 stores the DEVMODE as this user's default for the printer.
					if (WinSpoolFunctions.SetPrinter(hPrinter, 9, hAllocPrinterInfo9, 0) == false)
					{
						// Both buffers allocated in this method are freed before the exception is
						// thrown.
						Marshal.FreeHGlobal(hAllocPrinterInfo9);
						Marshal.FreeHGlobal(hDevModeNew);
						throw new System.ComponentModel.Win32Exception();
					}
					Marshal.FreeHGlobal(hAllocPrinterInfo9);
				}
				GlobalUnlock(hDevMode);
				Marshal.FreeHGlobal(hDevModeNew);
			}
			return printerSettings;
		}
	}
}
