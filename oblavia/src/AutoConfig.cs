/*
 * Finds a saved printer preset in an XML profile file and applies it, either as a PrinterSettings
 * object or as the printer's per-user default. Each lookup goes through GetProfileNode first,
 * which reads the driver name and driver file version through the spooler and caches the loaded
 * document, the driver's profile node and its presets node in static fields that every method
 * shares. GetBase64DevMode then walks the cached nodes from format to ribbon, and sometimes on to
 * material, to reach a preset index, and returns that preset's Base64 DEVMODE text. SetPreset and
 * the private SetAsDefault decode that text into unmanaged memory and hand it to the printing API.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml;
using System.Diagnostics;

namespace oblavia
{
    public static class AutoConfig
    {
        /// <summary>
        /// Loaded on the first call that reads a printer's driver info, then kept for the process;
        /// later calls never reload the file.
        /// </summary>
        private static XmlDocument m_XmlDoc;
        /// <summary>
        /// Profile element whose DriverName matches the last printer resolved; it becomes null when
        /// no profile matches, which forces a fresh selection on the next call.
        /// </summary>
        private static XmlNode m_DriverNode;
        /// <summary>
        /// Presets element for the driver file version found when m_DriverNode was last selected;
        /// null when the profile has no presets for that version.
        /// </summary>
        private static XmlNode m_PresetsNode;

        public static String SupplyC { get; set; }
        public static String FormatName { get; set; }
        public static String MaterialName { get; set; }
        public static String RibbonName { get; set; }

        /// <summary>
        /// Returns null when no preset resolves for the combination; otherwise it returns new
        /// settings for printerName that carry the preset's DEVMODE.
        /// </summary>
        public static PrinterSettings GetPreset(string printerName, string formatName, string materialName, string ribbonName)
        {
            return SetPreset(printerName, GetBase64DevMode(printerName, formatName, materialName, ribbonName));
        }

        public static PrinterSettings PrinterSettings(IMainControl iMainControl)
        {
            return null;
        }

        /// <summary>
        /// Returns null when printerName, formatName or ribbonName is empty, or when the printer
        /// has no profile. The Format element named formatName has a child element named after the
        /// ribbon, and that child's text decides the result. A preset index such as "3" returns the
        /// Settings text of the Preset whose Index is 3. "DIE", "DIE2" and "Material" defer to the
        /// Material element named materialName, which is read the same way.
        /// </summary>
        private static String GetBase64DevMode(string printerName, string formatName, string materialName, string ribbonName)
        {
            if (!string.IsNullOrEmpty(printerName))
            {
                // Also refreshes m_DriverNode and m_PresetsNode, which every XPath below relies
                // on.
                if (!GetProfileNode(printerName))
                {
                    return null;
                }

                if ((!string.IsNullOrEmpty(ribbonName)) && (!string.IsNullOrEmpty(formatName)))
                {
                    XmlNode formatNode = m_DriverNode.SelectSingleNode("Formats/Format[@Name='" + formatName + "']");

                    if (formatNode != null)
                    {
                        switch (formatNode[ribbonName].InnerText)
                        {
                            case "DIE":
                            case "DIE2":
                            case "Material":
                                // These codes mean the format alone does not pick a preset, so
                                // control falls through to the material lookup; with no material
                                // name the method ends with null.
                                break;

                            case "Undefined":
                            // A ribbon that the format cannot use yields no preset.
                            case "NS":
                                return null;

                            default:
                                // The index text goes into the XPath as it stands; a missing
                                // presets node or a missing index gives null rather than throwing.
                                XmlNode presetNode = (m_PresetsNode == null) ? null : m_PresetsNode.SelectSingleNode("Preset[@Index='" + formatNode[ribbonName].InnerText + "']");
                                return (presetNode == null) ? null : presetNode["Settings"].InnerText;
                        }
                    }
                    else
                    {
                        return null;
                    }

                    if (!string.IsNullOrEmpty(materialName))
                    {
                        XmlNode materialNode = m_DriverNode.SelectSingleNode("Materials/Material[@Name='" + materialName + "']");

                        if (materialNode != null)
                        {
                            switch (materialNode[ribbonName].InnerText)
                            {
                                case "Undefined":
                                case "NS":
                                    return null;

                                default:
                                    // Here every value except "Undefined" and "NS" is used as a
                                    // preset index.
                                    return m_PresetsNode.SelectSingleNode("Preset[@Index='" + materialNode[ribbonName].InnerText + "']")["Settings"].InnerText;
                            }
                        }
                        else
                        {
                            return null;
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Names come from each Format element's Name attribute in document order. Null means the
        /// printer has no profile, while an empty array means a profile with no formats.
        /// </summary>
        public static String[] GetFormats(string printerName)
        {
            if (!GetProfileNode(printerName))
            {
                return null;
            }

            List<String> formatsList = new List<string>();

            foreach (XmlNode formatNode in m_DriverNode.SelectNodes("Formats/Format"))
            {
                formatsList.Add(formatNode.Attributes["Name"].Value);
            }

            return formatsList.ToArray();
        }

        /// <summary>
        /// Same contract as GetFormats, applied to Material elements.
        /// </summary>
        public static String[] GetMaterials(string printerName)
        {
            if (!GetProfileNode(printerName))
            {
                return null;
            }

            List<String> materialsList = new List<string>();

            foreach (XmlNode materialNode in m_DriverNode.SelectNodes("Materials/Material"))
            {
                materialsList.Add(materialNode.Attributes["Name"].Value);
            }

            return materialsList.ToArray();
        }

        /// <summary>
        /// Ribbon names are the element names under the first Format element only, so that element
        /// defines the ribbon set for the whole profile; children named Color and Mono give
        /// {"Color", "Mono"}.
        /// </summary>
        public static String[] GetRibbons(string printerName)
        {
            if (!GetProfileNode(printerName))
            {
                return null;
            }

            List<String> ribbonsList = new List<string>();

            foreach (XmlNode ribbonNode in m_DriverNode.SelectSingleNode("Formats/Format").ChildNodes)
            {
                ribbonsList.Add(ribbonNode.Name);
            }

            return ribbonsList.ToArray();
        }

        /// <summary>
        /// Returns true when the printer's driver has a profile. m_DriverNode is reselected only
        /// when the driver name differs from the cached one, and m_PresetsNode is then chosen by
        /// the driver file's FileVersion. A printer whose driver info cannot be read returns false
        /// without touching the cache.
        /// </summary>
        private static bool GetProfileNode(string printerName)
        {
            WinSpool.DriverInfo6 driverInfo = GetDriverInfo6(printerName);

            if (driverInfo != WinSpool.DriverInfo6.Empty)
            {
                string driverName = driverInfo.pName;
                string driverVersion = FileVersionInfo.GetVersionInfo(driverInfo.pDriverPath).FileVersion;

                if (m_XmlDoc == null)
                {
                    m_XmlDoc = new XmlDocument();
                    // The profile file path is fixed; a missing or malformed file makes Load throw
                    // to the caller.
                    m_XmlDoc.Load("C:\\Users\\jdoe\\Documents" + "\\ZalraVia Profiles.xml");
                }

                if ((m_DriverNode == null) || (m_DriverNode.Attributes["DriverName"].Value != driverName))
                {
                    m_DriverNode = m_XmlDoc.SelectSingleNode("/ZalraViaProfiles/ZalraViaProfile[@DriverName=\"" + driverName + "\"]");

                    if (m_DriverNode == null)
                    {
                        return false;
                    }

                    m_PresetsNode = m_DriverNode.SelectSingleNode("Presets[@Version=\"" + driverVersion + "\"]");
                }

                return true;
            }

            return false;
        }

        public static bool IsPrinterSupported(string printerName)
        {
            return GetProfileNode(printerName);
        }

        /// <summary>
        /// Uses the spooler's two-call pattern. The first GetPrinterDriver call, with no buffer,
        /// only reports the size needed, and the insufficient-buffer error confirms that size
        /// before the buffer is allocated, filled and marshalled as level-6 driver info. Any
        /// failure leaves the result as DriverInfo6.Empty, which callers test for.
        /// </summary>
        private static WinSpool.DriverInfo6 GetDriverInfo6(string printerName)
        {
            IntPtr hPrinter = IntPtr.Zero;
            uint dwBytesNeeded = 0;
            WinSpool.PrinterDefaults printerDefaults = new WinSpool.PrinterDefaults() ;

            WinSpool.DriverInfo6 driverInfo = WinSpool.DriverInfo6.Empty;

            if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref printerDefaults))
            {
                WinSpool.WinSpoolFunctions.GetPrinterDriver(hPrinter, null, 6, IntPtr.Zero, 0, out dwBytesNeeded);

                if (Marshal.GetLastWin32Error() == 122) //ERROR_INSUFFICIENT_BUFFER
                {
                    IntPtr printerDriverInfoAlloc = Marshal.AllocHGlobal((int)dwBytesNeeded);

                    WinSpool.WinSpoolFunctions.GetPrinterDriver(hPrinter, null, 6, printerDriverInfoAlloc, dwBytesNeeded, out dwBytesNeeded);

                    driverInfo = (WinSpool.DriverInfo6)Marshal.PtrToStructure(printerDriverInfoAlloc, typeof(WinSpool.DriverInfo6));

                    // The buffer is freed once the structure has been marshalled out of it.
                    Marshal.FreeHGlobal(printerDriverInfoAlloc);
                }

                WinSpool.WinSpoolFunctions.ClosePrinter(hPrinter);
            }

            return driverInfo;
        }

        /// <summary>
        /// Does nothing when no preset resolves, because the private overload returns on an empty
        /// string.
        /// </summary>
        public static void SetAsDefault(string printerName, string formatName, string materialName, string ribbonName)
        {
            SetAsDefault(printerName, GetBase64DevMode(printerName, formatName, materialName, ribbonName));
        }

        public static void SetAsDefault(IMainControl iMainControl)
        {
        }

        /// <summary>
        /// Writes the decoded DEVMODE through level 9 of SetPrinter, which sets the per-user
        /// default DEVMODE for the printer. The bytes are copied into unmanaged memory, that
        /// pointer is stored in the structure, and the structure is itself marshalled into a second
        /// buffer before the call.
        /// </summary>
        private static void SetAsDefault(string printerName, string base64DevMode)
        {
            if (string.IsNullOrEmpty(base64DevMode))
            {
                return;
            }

            IntPtr hPrinter = IntPtr.Zero;
            WinSpool.PrinterDefaults printerDefaults = new WinSpool.PrinterDefaults();
            printerDefaults.DesiredAccess = WinSpool.PrinterAccessFlags.Use;

            if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref printerDefaults))
            {
                WinSpool.PrinterInfo9 printerInfo9 = new WinSpool.PrinterInfo9();
                byte[] bytea = Convert.FromBase64String(base64DevMode);

                printerInfo9.pDevMode = Marshal.AllocHGlobal(bytea.Length);

                for (int intIndex = 0; intIndex < bytea.Length; intIndex++)
                {
                    Marshal.WriteByte(printerInfo9.pDevMode, intIndex, bytea[intIndex]);
                }

                IntPtr ptrPrinterInfo9 = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(WinSpool.PrinterInfo9)));
                Marshal.StructureToPtr(printerInfo9, ptrPrinterInfo9, true);
                WinSpool.WinSpoolFunctions.SetPrinter(hPrinter, 9, ptrPrinterInfo9, 0);
                WinSpool.WinSpoolFunctions.ClosePrinter(hPrinter);
                // Both buffers are released only after the printer handle is closed, so the
                // DEVMODE stays valid for the whole SetPrinter call.
                Marshal.FreeHGlobal(ptrPrinterInfo9);
                Marshal.FreeHGlobal(printerInfo9.pDevMode);
            }
        }

        /// <summary>
        /// Builds settings for printerName and loads the decoded DEVMODE into them; null or empty
        /// input returns null.
        /// </summary>
        private static PrinterSettings SetPreset(string printerName, string base64DevMode)
        {
            if (!string.IsNullOrEmpty(base64DevMode))
            {
                PrinterSettings printerSettings = new PrinterSettings();
                printerSettings.PrinterName = printerName;
                byte[] bytea = Convert.FromBase64String(base64DevMode);

                IntPtr devModeData = Marshal.AllocHGlobal(bytea.Length);

                for (int intIndex = 0; intIndex < bytea.Length; intIndex++)
                {
                    Marshal.WriteByte(devModeData, intIndex, bytea[intIndex]);
                }

                // SetHdevmode copies the DEVMODE into the settings, so the unmanaged buffer can be
                // freed straight after.
                printerSettings.SetHdevmode(devModeData);
                Marshal.FreeHGlobal(devModeData);

                return printerSettings;
            }

            return null;
        }

        public static PrinterSettings PrinterSettings(PrinterSettings printerSettings, IMainControl iMainControl)
        {
            return printerSettings;
        }
    }
}
