using System;
using System.Runtime.InteropServices;
using System.Collections.Specialized;
using System.Runtime.CompilerServices;

namespace oblavia
{
    /// <summary>
    /// Class to support printing in cups
    /// </summary>
    public static class CupsSupport
    {
        /// <summary>
        /// Define a print destination
        /// </summary>
        public struct CUPS_DESTS
        {
            public IntPtr name;
            public IntPtr instance;
            public int is_default;
            public int num_options;
            public IntPtr options;
        };
        /// <summary>
        /// Print destination options
        /// </summary>
        public struct CUPS_OPTIONS
        {
            public IntPtr name;
            public IntPtr val;
        }

        /// <summary>
        /// Whether CUPS is installed
        /// </summary>
        private static bool s_IsCupsInstalled = false;

        /// <summary>
        /// Cups function to get print destinations
        /// </summary>
        /// <param name="dests">The destinations pointer</param>
        /// <returns>Whether the call succeeded</returns>
        [DllImport("libcups", CharSet = CharSet.Ansi, EntryPoint = "cupsGetDests")]
        private static extern int cupsGetDests(ref IntPtr dests);

        /// <summary>
        /// Cups function to free print destinations
        /// </summary>
        /// <param name="num_dests">The number of destinations</param>
        /// <param name="dests">The destination pointer</param>
        [DllImport("libcups", EntryPoint = "cupsFreeDests")]
        private static extern void cupsFreeDests(int num_dests, IntPtr dests);

        /// <summary>
        /// Cups function to get the default destinations
        /// </summary>
        /// <returns>The print default destination</returns>
        [DllImport("libcups", CharSet = CharSet.Ansi, EntryPoint = "cupsGetDefault")]
        private static extern IntPtr cupsGetDefault();

        /// <summary>
        /// Check if cups is even installed
        /// </summary>
        private static void CheckCupsInstalled()
        {
            try
            {
                // The returned value is ignored. The call only forces libcups to load, and a
                // failed load raises DllNotFoundException.
                cupsGetDefault();
            }
            catch (DllNotFoundException)
            {
                Console.WriteLine("libcups not found. To have printing support, you need cups installed");
                s_IsCupsInstalled = false;
                return;
            }
            s_IsCupsInstalled = true;
        }

        /// <summary>
        /// Check if printer specified is landscape
        /// </summary>
        /// <param name="printer">The printer to check</param>
        /// <returns>Whether it's landscape</returns>
        public static bool GetDefaultLandscape(string printer)
        {
            // Returns false when libcups is missing, there are no destinations, or no destination
            // name matches.
            bool bResult = false;
            IntPtr ptr = IntPtr.Zero;
            IntPtr tempPtr = IntPtr.Zero;

            string printerName = string.Empty;
            IntPtr dwDestsAdr;
            CUPS_DESTS dest;
            
            int nCount = 0;
            // The finally block frees the destination array on every path, early returns included.
            try
            {
                // OpenDests yields 0 and a zero pointer when the native call throws, so a missing
                // library also takes the early return.
                nCount = OpenDests(ref ptr);
                if (nCount == 0)
                {
                    return false;
                }

                int size = Marshal.SizeOf(typeof(CUPS_DESTS));
                tempPtr = ptr;
                //We find the printer specified in the list of cups destinations
                bool found = false;

                // Walks the native array with a stride of Marshal.SizeOf(CUPS_DESTS), so the
                // struct's field order must match the libcups layout.
                for (int i = 0; i < nCount; i++)
                {
                    // The name pointer is the first field of each entry, so reading a pointer at
                    // the entry's start gives the name.
                    dwDestsAdr = Marshal.ReadIntPtr(tempPtr);
                    // The comparison is ordinal and case-sensitive.
                    if (Marshal.PtrToStringAnsi(dwDestsAdr).Equals(printer))
                    {
                        found = true;
                        break;
                    }
                    // The Int64 cast keeps the pointer addition correct for both 32-bit and 64-bit
                    // pointers.
                    tempPtr = (IntPtr)(((Int64)tempPtr) + size);
                }

                if (!found)
                {
                    return false;
                }
                
                // The loop breaks before advancing, so tempPtr still points at the matching entry.
                dest = (CUPS_DESTS)Marshal.PtrToStructure(tempPtr, typeof(CUPS_DESTS));

                NameValueCollection nvc = new NameValueCollection();
                CUPS_OPTIONS options;
                string strValue;
                string strName;
                //We get the size of the structure, in bytes
                int sizeOfAOption = Marshal.SizeOf(typeof(CUPS_OPTIONS));
                //We read the options available, and put them in the list
                for (int i = 0; i < dest.num_options; i++)
                {
                    // dest is a managed copy, so advancing dest.options below leaves the native
                    // pointer that cupsFreeDests frees untouched.
                    options = (CUPS_OPTIONS)Marshal.PtrToStructure(dest.options, typeof(CUPS_OPTIONS));
                    strName = Marshal.PtrToStringAnsi(options.name);
                    strValue = Marshal.PtrToStringAnsi(options.val);
                    // NameValueCollection joins repeated names with commas, and such a joined
                    // value then fails TryParse.
                    nvc.Add(strName, strValue);
                    dest.options = (IntPtr)(((Int64)dest.options) + sizeOfAOption);
                }

                
                if (nvc["orientation-requested"] != null)
                {
                    int val = 0;
                    // Values 4 and 5 are the IPP codes for landscape and reverse-landscape. A
                    // non-numeric value leaves the result false.
                    if (int.TryParse(nvc["orientation-requested"], out val))
                    {
                        bResult = (val == 4 || val == 5);
                    }
                }
                else if (nvc["landscape"] != null)
                {
                    bResult = true;
                }
            }
            finally
            {
                CloseDests(ref ptr, nCount);
            }
            return bResult;
        }

        /// <summary>
        /// Retrieve cups destinations
        /// </summary>
        /// <param name="ptr">The destination pointer</param>
        /// <returns></returns>
        private static int OpenDests(ref IntPtr ptr)
        {
            try
            {
                // cupsGetDests returns the destination count and sets ptr to the array.
                return cupsGetDests(ref ptr);
            }
            catch
            {
                ptr = IntPtr.Zero;
            }
            return 0;
        }
        /// <summary>
        /// Free cups destinations
        /// </summary>
        /// <param name="ptr">The destination pointer</param>
        /// <param name="count">The count of destinations</param>
        private static void CloseDests(ref IntPtr ptr, int count)
        {
            try
            {
                if (ptr != IntPtr.Zero)
                {
                    cupsFreeDests(count, ptr);
                }
            }
            finally
            {
                // Zeroing the pointer keeps a repeated call from freeing the same array twice.
                ptr = IntPtr.Zero;
            }
        }
    }
}
