/*
 * MainControl adapts the shared mcNfpa base to this module by backing its font, database path,
 * calibration offsets and database history with this module's user settings, and by fixing label
 * and die size at 200 by 200. Load runs a one-time settings upgrade, then builds the control,
 * wraps it in the main form, applies pictures and the default font, and loads tables. Most setters
 * write a setting and save at once, choosing SaveMono under Mono and Save otherwise.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Configuration;
using System.IO;
using System.Reflection;

namespace oblavia.cb2x2
{
    public class MainControl : mcNfpa
    {
        public static MainControl Load(string[] args)
        {
            // UpgradeRequired defaults to True, so this block runs whenever user settings start
            // fresh and is skipped once the flag has been cleared and saved.
            if (Properties.Settings.Default.UpgradeRequired)
            {
                // The old database path is carried over only when the running version compares
                // exactly equal to 1.6.2.2.
                if (Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version(1, 6, 2, 2)) == 0)
                {
                    string oldDbPath = Properties.Settings.Default.Get1_5_1_3To1_5_5_3DbPath();

                    // A stale old path that no longer points to a file leaves the current dbPath
                    // unchanged.
                    if (File.Exists(oldDbPath))
                    {
                        Properties.Settings.Default.dbPath = oldDbPath;
                    }
                }

                // Clearing and saving the flag here keeps the upgrade from repeating on later
                // starts.
                Properties.Settings.Default.UpgradeRequired = false;
                Properties.Settings.Default.SaveXPlat();

            }

            MainControl mc = new MainControl();
            // m_Form must be assigned before setDefaultFont is used, since that method forwards
            // the font to it.
            m_Form = new frmMain(mc);
            m_Form.enablePics();
            m_Form.setFonts(mc.DefaultFont);
            mc.loadTables();
            return mc;
        }

        public MainControl()
            : base()
        {
            base.HasImages = true;
            m_ModName = oblavia.cb2x2.Properties.Resources.modulename;
        }

        protected override void fillLabelData( nfpa n, Hashtable label )
        {
            base.fillLabelData( n, label );
            // Fixed after the base fill so every label ends up 200 by 200, the same as DieSize.
            n.Width = 200;
            n.Height = 200;
        }

        protected override void setDefaultFont( string fnt )
        {
            Properties.Settings.Default.defaultFont = fnt;
            if (MonoSupport.IsRunningOnMono)
            {
                Properties.Settings.Default.SaveMono();
            }
            else
            {
                Properties.Settings.Default.Save();
            }
            m_Form.setFonts( fnt );
        }
        protected override String getDefaultFont()
        {
            return Properties.Settings.Default.defaultFont;
        }
        protected override string getDbPath()
        {
            return Properties.Settings.Default.dbPath;
        }
        protected override void setDbPath( string pth )
        {
            Properties.Settings.Default.dbPath = pth;
            if (MonoSupport.IsRunningOnMono)
            {
                Properties.Settings.Default.SaveMono();
            }
            else
            {
                Properties.Settings.Default.Save();
            }
            // The new path is saved first, then the connection is opened on it.
            base.openConnection( pth );
        }

        public override int XOffset
        {
            get
            {
                return Properties.Settings.Default.xcalibrationoffset;
            }
            set
            {
                Properties.Settings.Default.xcalibrationoffset = value;
                if (MonoSupport.IsRunningOnMono)
                {
                    Properties.Settings.Default.SaveMono();
                }
                else
                {
                    Properties.Settings.Default.Save();
                }
            }
        }

        public override int YOffset
        {
            get
            {
                return Properties.Settings.Default.ycalibrationoffset;
            }
            set
            {
                Properties.Settings.Default.ycalibrationoffset = value;
                if (MonoSupport.IsRunningOnMono)
                {
                    Properties.Settings.Default.SaveMono();
                }
                else
                {
                    Properties.Settings.Default.Save();
                }
            }
        }

        protected override DatabasePathCollection DatabaseHistoryInternal
        {
            get
            {
                return Properties.Settings.Default.databaseHistory;
            }
            set
            {
                // Unlike the other setters, this one only assigns the history and does not save
                // settings.
                Properties.Settings.Default.databaseHistory = value;
            }
        }

        protected override ApplicationSettingsBase ModuleSettings
        {
            get { return Properties.Settings.Default; }
        }

        public override Size DieSize
        {
            get { return new Size(200, 200); }
        }
    }
}
