using System;

namespace oblavia
{
    /// <summary>
    /// Detects a ZalraVia Toro printer by driver name on Windows, or by queue name on Unix.
    /// </summary>
    public static class ToroSupport
    {
        public static bool IsToroPrinter(string printerName)
        {
            if (Environment.OSVersion.Platform == PlatformID.Unix)
                return printerName.ToUpperInvariant().Contains("TORO");
            return ExtendedPrint.GetPrinterDriverName(printerName).Contains("ZalraVia Toro");
        }
    }
}
