/*
 * Decides whether a named printer is one of three label printer models, and prepares print
 * settings for one of them. On Windows the model is recognised from the driver name, which is
 * found by opening the printer through the WinSpool functions and reading its level-2 info; on
 * Unix it is recognised from the printer name itself. IsSupported combines that check with a page
 * length above MaxLength. ConfigureForExtendedPrint hands the settings to Bronco, which writes
 * command strings into the driver's private block that follows the public DEVMODE data.
 * CalculateRoundingError reports, per model, how far a value moves when it is scaled by 0.254 and
 * back.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing.Printing;

namespace oblavia
{
    public class ExtendedPrint
    {
        #region "    Constants    "

        //Win32 API Constants
        private const Int32 ERROR_INSUFFICIENT_BUFFER = 122;
        #endregion

        #region "    PInvoke Imports    "
        [DllImport("kernel32.dll", ExactSpelling = true)]
        public static extern IntPtr GlobalLock(IntPtr handle);

        [DllImport("kernel32.dll")]
        private static extern bool GlobalUnlock(IntPtr hMem);
        
        [DllImport("kernel32.dll")]
        private static extern bool GlobalFree(IntPtr hMem);

        #endregion


        public static Int32 DefaultMaxLength
        {
            get
            {
                return 600;
            }
        }
        public static Int32 DefaultOverlap
        {
            get
            {
                return 6;
            }
        }
        
        /// <summary>
        /// Page length limit; IsSupported requires a length strictly above it, so a length of
        /// exactly 3000 is not enough.
        /// </summary>
        public static Int32 MaxLength
        {
            get
            {
                return 3000;
            }
        }       

        //Manual override of supported printers --------------------
        public static Boolean IsSupported(string printerName, Int32 pageLength)
        {
            // On Unix this always returns false, even when IsPrinterSupported would match the
            // name.
            if (System.Environment.OSVersion.Platform == PlatformID.Unix)
                return false;

            if (IsPrinterSupported(printerName) == true && pageLength > ExtendedPrint.MaxLength )
              return true;
            else
              return false;
        }

        //Checks if the printer is one of the supported printers
        public static Boolean IsPrinterSupported(string printerName)
        {
            if (System.Environment.OSVersion.Platform == PlatformID.Unix)
                return IsPrinterSupportedUnix(printerName);
            else
                return IsPrinterSupportedWindows(printerName);
        }

        /// <summary>
        /// Matches any of three fixed substrings in the driver name, case-sensitively; an empty
        /// name from a failed lookup gives false.
        /// </summary>
        private static Boolean IsPrinterSupportedWindows(string printerName)
        {
            string driverName = GetPrinterDriverName(printerName);

            if (string.IsNullOrEmpty(driverName))
                return false;

            if (driverName.Contains("Graphic Products ZalraVia Toro") || driverName.Contains("Graphic Products ZalraVia Bronco") || driverName.Contains("Graphic Products ZalraVia 4000"))
                return true;

            return false;
        }

        /// <summary>
        /// Returns the driver name, or an empty string when the printer can't be opened or any step
        /// throws, since the catch swallows every exception.
        /// </summary>
        internal static string GetPrinterDriverName(string printerName)
        {
            string driverName = string.Empty;
            //Found on http://msdn.microsoft.com/en-us/library/ms898079.aspx
       
            try
            {
                IntPtr hPrinter = IntPtr.Zero;
                WinSpool.PrinterDefaults defaultValues = new WinSpool.PrinterDefaults();
                defaultValues.DesiredAccess = WinSpool.PrinterAccessFlags.Use;

                // Use access is enough for querying info; when OpenPrinter fails, the empty name
                // is returned.
                if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref defaultValues))
                {
                    IntPtr pDevMode = GetHPrinterInfo(hPrinter, 2);

                    //Convert the memory block to a structure
                    WinSpool.PrinterInfo2 pi2 = (WinSpool.PrinterInfo2)Marshal.PtrToStructure(pDevMode, typeof(WinSpool.PrinterInfo2));

                    // PtrToStructure has already copied the block into pi2, so the buffer that
                    // GetHPrinterInfo handed to this caller is released here.
                    Marshal.FreeHGlobal(pDevMode);

                    //return the associated driver name
                    driverName = pi2.pDriverName;

                    WinSpool.WinSpoolFunctions.ClosePrinter(hPrinter);
                }
            }
            catch { }
            return driverName;
        }

        /// <summary>
        /// Uses a two-call pattern: first ask for the size, then fill a buffer of that size. A
        /// non-zero result is an AllocHGlobal block that the caller must free with FreeHGlobal;
        /// zero means failure.
        /// </summary>
        private static IntPtr GetHPrinterInfo(IntPtr hPrinter, uint level)
        {
            uint bufSize = 0;


            // With no buffer this call is expected to fail and set bufSize; if it succeeds there
            // is nothing to read, so zero is returned.
            if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, (IntPtr)0, 0, ref bufSize))
                return IntPtr.Zero;

            //Get the last Win32 error that occured when calling the function
            if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
            {
                //Allocate the required memory
                IntPtr hMem = Marshal.AllocHGlobal((Int32)bufSize);

               

                if (WinSpool.WinSpoolFunctions.GetPrinter(hPrinter, level, hMem, bufSize, ref bufSize))
                {
                    //Return the pointer to the memory allocated storing printer info
                    return hMem;
                }
            }
            
            //otherwise, return a NULL pointer           
            return IntPtr.Zero;
        }

        private static Boolean IsPrinterSupportedUnix(string printerName)
        {
            // No driver lookup is made on Unix, so the printer name is searched for the model
            // keywords; upper-casing it first makes the match case-insensitive.
            return printerName.ToUpperInvariant().Contains("TORO") || printerName.ToUpperInvariant().Contains("BRONCO") || printerName.ToUpperInvariant().Contains("4000");
        }
        //----------------------------------------------------------------------------------------------

        public static void ConfigureForExtendedPrint(PrinterSettings ps)
        {
            string driverName = string.Empty;
            // On Unix the printer name is used in place of the driver name, following the same
            // rule as IsPrinterSupportedUnix.
            if (System.Environment.OSVersion.Platform == PlatformID.Unix)
                driverName = ps.PrinterName.ToUpperInvariant();
            else
                driverName = GetPrinterDriverName(ps.PrinterName).ToUpperInvariant();


            // Only a Bronco driver gets its private settings changed; any other name leaves ps
            // untouched.
            if (driverName.Contains("BRONCO"))
            {
                Bronco bronco = new Bronco();
                bronco.SetupExtendedPrint(ps);
            }
        }

        /// <summary>
        /// Gives the difference between a and the value left after scaling a by 0.254, turning the
        /// result into a whole number and scaling back. For a = 10 the rounding branch gets 3, 3 /
        /// 0.254 ≈ 11.811, so the result is ≈ -1.811; the truncating branch gets 2, 2 / 0.254 ≈
        /// 7.874, so the result is ≈ 2.126. Other drivers give 0.
        /// </summary>
        public static double CalculateRoundingError(string printerName, int a)
        {
            String driverName = GetPrinterDriverName(printerName);

            if (driverName.ToUpperInvariant().Contains("TORO"))
            {
                // Math.Round with a digit count uses banker's rounding, so an exact .5 goes to the
                // even neighbour.
                return a - (Math.Round(a * (0.254), 0)) / 0.254;
            }
            else if(driverName.ToUpperInvariant().Contains("BRONCO"))
            {
                return a - ((int)(a * 0.254)) / 0.254;
            }
            return 0;
        }

        public class Bronco
        {
            private const ushort MAX_USER_CMD_SIZE = 256;
            private const string UC_JOB_START = "^O0\r\n^D0\r\n^R0\r\n~QR+0\r\n";

            private const string UC_PAGE_START = "";
            private const string UC_PAGE_FINISH = "^BD20\r\n^BD0\r\n";
            
            private const string UC_JOB_FINISH = "^Q4,0,0\r\n^W100\r\n^H8\r\n^P1\r\n^S3\r\n^AT\r\n^C1\r\n^R0\r\n~Q+0\r\n^O0\r\n^D1\r\n^E30\r\n~R200\r\n^L\r\nE\r\n";

            /// <summary>
            /// Edits the driver-private part of ps's DEVMODE in a copy from GetHdevmode, then loads
            /// the copy back. The order matters: the block must stay locked while it is read and
            /// written, be unlocked before SetHdevmode copies it into ps, and be freed last,
            /// because GetHdevmode gives the caller its own global block.
            /// </summary>
            public void SetupExtendedPrint(PrinterSettings ps)
            {
                //Get the printer settings
                IntPtr hDevMode = ps.GetHdevmode();
                IntPtr pDevMode = GlobalLock(hDevMode);

                //Marshal into Temporary well defined structure
                BroncoDevMode dm = BroncoDevMode.FromIntPtr(pDevMode);

                //Modify the OEM structure
                dm.szUserCmdJobSetup = UC_JOB_START;
                dm.szUserCmdPageSetup = UC_PAGE_START;
                dm.szUserCmdPageFinish = UC_PAGE_FINISH;
                dm.szUserCmdJobFinish = UC_JOB_FINISH;
                dm.bAllowCut = false;
                dm.wStopPosition = 0;

                //Write data into unmanaged memory
                Marshal.StructureToPtr(dm, BroncoDevMode.GetHOemDevmode(pDevMode), false);

                //Release lock
                GlobalUnlock(hDevMode);

                //Update ps
                ps.SetHdevmode(hDevMode);

                //Free Global Handle to memory
                GlobalFree(hDevMode);
            }

            public void UndoSetupExtendedPrint(PrinterSettings ps)
            {
                return;
            }

            /// <summary>
            /// Mirrors the driver's private DEVMODE data field by field; a struct gets sequential
            /// layout by default, so the field order and types must match the driver exactly for
            /// the offsets to line up.
            /// </summary>
            private struct BroncoDevMode
            {
                public OEM_DMEXTRAHEADER dmOEMExtra;
                public ushort wDarkness;
                public ushort wStopPosition;
                public ushort wGapWidth;
                public short iBlackMarkOffset;
                public ushort wBlackMarkWidth;
                public short iStartPosition;
                
                /// <summary>
                /// Each command string is marshaled into a fixed inline buffer of MAX_USER_CMD_SIZE
                /// characters, so longer commands are cut off.
                /// </summary>
                [MarshalAs(UnmanagedType.ByValTStr, SizeConst=MAX_USER_CMD_SIZE)]
                public string szUserCmdJobSetup;
                [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_USER_CMD_SIZE)]
                public string szUserCmdPageSetup;
                [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_USER_CMD_SIZE)]
                public string szUserCmdPageFinish;
                [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_USER_CMD_SIZE)]
                public string szUserCmdJobFinish;
                /// <summary>
                /// Marshaled as a single byte instead of the default four-byte BOOL.
                /// </summary>
                [MarshalAs(UnmanagedType.U1)]
                public bool bAllowCut;

                public static BroncoDevMode FromIntPtr(IntPtr hLockedDevmode)
                {
                    IntPtr pOemDevMode = GetHOemDevmode(hLockedDevmode);

                    //Convert memory block to structure
                    return (BroncoDevMode)Marshal.PtrToStructure(pOemDevMode, typeof(BroncoDevMode));
                }

                /// <summary>
                /// Finds the private block by reading the public DEVMODE header, then skipping
                /// dmSize bytes plus the 16-bit value stored 8 bytes past that header. For a dmSize
                /// of 220 and a stored value of 16, the result is the block address plus 236.
                /// </summary>
                public static IntPtr GetHOemDevmode(IntPtr hLockedDevmode)
                {
                    //Convert memory block to structure
                    WinSpool.DevMode dm = (WinSpool.DevMode)Marshal.PtrToStructure(hLockedDevmode, typeof(WinSpool.DevMode));
                    
                    //Find out how big the OEM structure is
                    short lCbOemDevmode = Marshal.ReadInt16(hLockedDevmode, dm.dmSize + 8);

                    //Setup offset
                    UInt32 lOffset = (UInt32)dm.dmSize + (UInt32)lCbOemDevmode;

                    // ToInt64 keeps the address arithmetic correct in both 32-bit and 64-bit
                    // processes.
                    return new IntPtr(hLockedDevmode.ToInt64() + lOffset);
                }
            };
            
        };
        

        //contained in the OEM structure (extention of the DevModeStructure...)
        [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Auto)]
        private struct OEM_DMEXTRAHEADER
        {
          uint dwSize;
          uint dwSignature;
          uint dwVersion;
        }
    }
}
