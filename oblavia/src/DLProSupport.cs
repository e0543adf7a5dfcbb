using System;
using System.Linq;
using System.Runtime.InteropServices;


namespace oblavia
{
    /// <summary>
    /// Static helper that tells whether a printer is the professional model, choosing a check by
    /// operating system.
    /// </summary>
    public static class DLProSupport
    {
        /// <summary>
        /// Win32 error code returned by GetPrinter when the supplied buffer is too small; the size
        /// query depends on getting it.
        /// </summary>
        private const int ERROR_INSUFFICIENT_BUFFER = 122;

        #region Public Static Methods

        /// <summary>
        /// Checks to see if the given printer is a ZalraViaPRO.
        /// </summary>
        /// <param name="printerName">The printer name of the printer to check.</param>
        /// <returns>True if the printer is a ZalraViaPRO.</returns>
        public static bool IsProPrinter(string printerName)
        {
            // Mono reports Unix here, where the spooler calls are unavailable, so only the printer
            // name can be inspected.
            if (Environment.OSVersion.Platform == PlatformID.Unix)
            {
                return IsProPrinterUnix(printerName);
            }
            else
            {
                return IsProPrinterWindows(printerName);
            }
        }

        #endregion

        #region Private Static Methods

        /// <summary>
        /// Checks to see if the given printer is a ZalraViaPRO.
        /// </summary>
        /// <param name="printerName">The printer name of the printer to check.</param>
        /// <returns>True if the printer is a ZalraViaPRO.</returns>
        private static bool IsProPrinterWindows(string printerName)
        {
            // Any failure while opening or reading the printer, including a missing name, is
            // reported as not a professional printer.
            try
            {
                IntPtr hPrinter = IntPtr.Zero;
                WinSpool.PrinterDefaults pd = new WinSpool.PrinterDefaults
                {
                    DesiredAccess = WinSpool.PrinterAccessFlags.Use
                };

                // Open printer handle and get its info
                if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref pd))
                {
                    // Level 2 info holds the driver name; a zero pointer from a failed query is
                    // passed on unchecked.
                    IntPtr pHandle = GetHPrinterInfo(hPrinter, 2);
                    WinSpool.WinSpoolFunctions.ClosePrinter(hPrinter);
                    WinSpool.PrinterInfo2 pi = (WinSpool.PrinterInfo2)Marshal.PtrToStructure(pHandle, typeof(WinSpool.PrinterInfo2));
                    // The structure's strings point into this same block, so the driver name must
                    // be copied by PtrToStructure before the block is freed.
                    Marshal.FreeHGlobal(pHandle);

                    // String match the driver name
                    // System drivers differ slightly in name
                    if (pi.pDriverName.Contains("Graphic Products ZalraVia PRO")) return true;

                    return false;
                }
            }
            catch { return false; }
            // Reached when OpenPrinter fails.
            return false;
        }

        /// <summary>
        /// Gets the IntPtr printer information given a printer handle.
        /// </summary>
        /// <param name="hPrinter">The printer handle to get the info for.</param>
        /// <param name="level">The Level of information requested.</param>
        /// <returns>An unmanaged pointer to the data</returns>
        private static IntPtr GetHPrinterInfo(IntPtr hPrinter, uint level)
        {
            // The first call passes no buffer so the spooler reports the needed size in
            // dwBytesRequired.
            uint dwBytesRequired = 0;
            
            // Success with an empty buffer means there is no data to read, so no memory is
            // allocated.
            if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, IntPtr.Zero, 0, ref dwBytesRequired))
            {
                return IntPtr.Zero;
            }

            // Get the last error
            // we are expecting insufficient buffer error
            if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
            {
                // The caller owns this block and must free it with Marshal.FreeHGlobal.
                IntPtr allocMem = Marshal.AllocHGlobal((int)dwBytesRequired);
                if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, allocMem, dwBytesRequired, ref dwBytesRequired))
                {
                    return allocMem;
                }
            }
            return IntPtr.Zero;
        }

        /// <summary>
        /// Checks to see if the given printer is a ZalraViaPRO.
        /// </summary>
        /// <param name="printerName">The printer name of the printer to check.</param>
        /// <returns>True if the printer is a ZalraViaPRO.</returns>
        private static bool IsProPrinterUnix(string printerName)
        {
            // Case-insensitive match on the name alone, so any printer whose name holds "pro"
            // counts, for example "Proof Printer".
            return printerName.ToUpperInvariant().Contains("PRO");
        }

        #endregion
    }
}
