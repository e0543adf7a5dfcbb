/*
 * Maps the print spooler calls for platform invoke, with the flags and structures they pass. Each
 * struct mirrors its Win32 layout field for field. DevMode and DriverInfo6 declare only their
 * leading fields, so they can read a buffer the spooler filled but cannot size one. A handle from
 * OpenPrinter feeds GetPrinter, GetPrinterDriver, SetPrinter and DocumentProperties, and
 * ClosePrinter releases it.
 */
using System;
using System.Runtime.InteropServices;

// Declarations of the Windows print spooler (winspool.drv) that the printer support classes
// call. Only their Windows branches reach them; on Unix the printers are told apart by queue name.
namespace WinSpool
{
    [Flags]
    public enum PrinterAccessFlags : uint
    {
        Use = 0x8,
        PRINTER_ACCESS_USE = Use
    }

    [Flags]
    public enum PrinterEnumFlags : uint
    {
        /// <summary>
        /// The two may be combined: 0x2 | 0x4 = 0x6 asks EnumPrinters for local printers and
        /// network connections in one call.
        /// </summary>
        PRINTER_ENUM_LOCAL = 0x2,
        PRINTER_ENUM_CONNECTIONS = 0x4
    }

    [Flags]
    public enum DocumentPropertiesModeFlags : uint
    {
        /// <summary>
        /// With None, DocumentProperties writes nothing and returns the size in bytes of the
        /// driver's full DEVMODE, which is the size to allocate before using OutBuffer.
        /// </summary>
        None = 0,
        OutBuffer = 2,
        InPrompt = 4,
        InBuffer = 8
    }

    /// <summary>PRINTER_DEFAULTS.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct PrinterDefaults
    {
        public IntPtr pDatatype;
        public IntPtr pDevMode;
        public PrinterAccessFlags DesiredAccess;
    }

    /// <summary>PRINTER_INFO_2.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct PrinterInfo2
    {
        /// <summary>
        /// Field order and types follow PRINTER_INFO_2 exactly, because every field is read at its
        /// offset in the spooler's buffer; inserting or retyping one shifts all later fields.
        /// </summary>
        public string pServerName;
        public string pPrinterName;
        public string pShareName;
        public string pPortName;
        public string pDriverName;
        public string pComment;
        public string pLocation;
        public IntPtr pDevMode;
        public string pSepFile;
        public string pPrintProcessor;
        public string pDatatype;
        public string pParameters;
        public IntPtr pSecurityDescriptor;
        public uint Attributes;
        public uint Priority;
        public uint DefaultPriority;
        public uint StartTime;
        public uint UntilTime;
        public uint Status;
        public uint cJobs;
        public uint AveragePPM;
    }

    /// <summary>PRINTER_INFO_9: the user's default DEVMODE of a printer.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct PrinterInfo9
    {
        public IntPtr pDevMode;
    }

    /// <summary>DEVMODE up to dmSize, the size of its public part.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct DevMode
    {
        /// <summary>
        /// CharSet.Auto makes these 32 characters 64 bytes in the Unicode form, which puts dmSize
        /// at the offset where the spooler writes it.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string dmDeviceName;
        public short dmSpecVersion;
        public short dmDriverVersion;
        public short dmSize;
    }

    /// <summary>DRIVER_INFO_6 up to pDriverPath.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct DriverInfo6
    {
        public uint cVersion;
        public string pName;
        public string pEnvironment;
        public string pDriverPath;

        public static readonly DriverInfo6 Empty = new DriverInfo6();

        public static bool operator ==(DriverInfo6 a, DriverInfo6 b)
        {
            // Strings compare by value with string ==, so two null names match.
            return a.cVersion == b.cVersion && a.pName == b.pName && a.pEnvironment == b.pEnvironment && a.pDriverPath == b.pDriverPath;
        }

        public static bool operator !=(DriverInfo6 a, DriverInfo6 b)
        {
            return !(a == b);
        }
    }

    public static class WinSpoolFunctions
    {
        /// <summary>What DocumentProperties returns when it prompts.</summary>
        public enum DLLReturnValue
        {
            IDOK = 1
        }

        /// <summary>
        /// SetLastError lets Marshal.GetLastWin32Error give the reason after any of these calls
        /// returns false or a negative value.
        /// </summary>
        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool OpenPrinter(string pPrinterName, out IntPtr phPrinter, ref PrinterDefaults pDefault);

        [DllImport("winspool.drv", SetLastError = true)]
        public static extern bool ClosePrinter(IntPtr hPrinter);

        /// <summary>
        /// Callers query twice: with cbBuf 0 the call fails and sets pcbNeeded, and then a buffer
        /// of that size is passed; EnumPrinters works the same way and counts the structures in
        /// pcReturned.
        /// </summary>
        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool GetPrinter(IntPtr hPrinter, uint Level, IntPtr pPrinter, uint cbBuf, ref uint pcbNeeded);

        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool GetPrinterDriver(IntPtr hPrinter, string pEnvironment, uint Level, IntPtr pDriverInfo, uint cbBuf, out uint pcbNeeded);

        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool SetPrinter(IntPtr hPrinter, int Level, IntPtr pPrinter, int Command);

        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern int DocumentProperties(IntPtr hwnd, IntPtr hPrinter, string pDeviceName, IntPtr pDevModeOutput, IntPtr pDevModeInput, DocumentPropertiesModeFlags fMode);

        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool EnumPrinters(PrinterEnumFlags Flags, string Name, uint Level, IntPtr pPrinterEnum, uint cbBuf, ref uint pcbNeeded, ref uint pcReturned);
    }
}
