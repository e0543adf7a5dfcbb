/*
 * Builds the shared DuraSuite data folder path under the machine's common application data
 * directory.
 */
using System;
using System.Windows.Forms;
using System.Windows;
using System.IO;
using System.Windows.Forms.Design;
using System.Xml.Serialization;
using System.Drawing.Drawing2D;
using System.Diagnostics.CodeAnalysis;
using oblavia;
using TECIT.TBarCode;
using System.ServiceProcess;

namespace oblavia
{
    public static class PathSupport
    {
        public static string DuraSuiteDataPath
        {
            get
            {
                // The vendor folder and DuraSuite are nested via Path.Combine; the folder is
                // neither created nor checked.
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Path.Combine("Sample Vendor, Inc", "DuraSuite"));
            }
        }
    }
}
