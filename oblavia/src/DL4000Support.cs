/*
 * On Windows it opens the printer with use access, reads the level-2 information through the
 * two-call GetPrinter pattern, closes the handle and marshals the buffer to get the driver name.
 * On Unix it only looks at the queue name string.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace oblavia
{
    /// <summary>
    /// Detects a ZalraVia 4000 printer by driver name on Windows, or by queue name on Unix.
    /// </summary>
    public static class DL4000Support
    {
        #region Private Consts And Vars

        private const int ERROR_INSUFFICIENT_BUFFER = 122;

        #endregion

        #region Public Methods

        /// <summary>
        /// The runtime platform picks the check; every non-Unix platform takes the spooler path.
        /// </summary>
        public static bool Is4000Printer(string printerName)
        {
            if (Environment.OSVersion.Platform == PlatformID.Unix)
            {
                return Is4000PrinterUnix(printerName);
            }
            else
            {
                return Is4000PrinterWindows(printerName);
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Any exception, including one raised while marshalling a missing buffer, returns false,
        /// as does a printer that cannot be opened.
        /// </summary>
        private static bool Is4000PrinterWindows(string printerName)
        {
            try
            {
                IntPtr hPrinter = IntPtr.Zero;
                WinSpool.PrinterDefaults pd = new WinSpool.PrinterDefaults();
                pd.DesiredAccess = WinSpool.PrinterAccessFlags.Use;

                if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref pd))
                {
                    // The handle can be closed before marshalling because the information sits in
                    // the returned buffer, which this method must free.
                    IntPtr pinfo = GetHPrinterInfo(hPrinter, 2);
                    WinSpool.WinSpoolFunctions.ClosePrinter(hPrinter);
                    WinSpool.PrinterInfo2 pinfo2 = (WinSpool.PrinterInfo2)Marshal.PtrToStructure(pinfo, typeof(WinSpool.PrinterInfo2));
                    Marshal.FreeHGlobal(pinfo);

                    // The match is a case-sensitive substring search on the driver name.
                    if (pinfo2.pDriverName.Contains("JallaVo ZalraVia 4000"))
                    {
                        return true;
                    }

                    return false;
                }
            }
            catch
            {
                return false;
            }

            return false;
        }

        /// <summary>
        /// Returns an HGLOBAL buffer holding the requested level, which the caller frees with
        /// FreeHGlobal. It returns IntPtr.Zero when the size query does not fail with the
        /// insufficient-buffer error, or when the second call fails.
        /// </summary>
        private static IntPtr GetHPrinterInfo(IntPtr hPrinter, UInt32 level)
        {
            uint dwBytesNeeded = 0;

            if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, IntPtr.Zero, 0, ref dwBytesNeeded))
            {
                return IntPtr.Zero;
            }
            else
            {
                if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
                {
                    IntPtr pAddr = Marshal.AllocHGlobal((int)dwBytesNeeded);

                    if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, pAddr, dwBytesNeeded, ref dwBytesNeeded))
                    {
                        return pAddr;
                    }
                }
            }

            return IntPtr.Zero;
        }

        private static bool Is4000PrinterUnix(string printerName)
        {
            // Uppercasing makes the test case-insensitive, so queues named "lab4000" and "LAB4000"
            // both match.
            return (printerName.ToUpperInvariant().Contains("4000"));
        }

        #endregion
    }
}
