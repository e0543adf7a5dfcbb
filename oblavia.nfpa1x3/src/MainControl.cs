/*
 * Adapts the mcNfpa base for this module by storing its font, database path, calibration offsets
 * and database history in the Settings.Default singleton. Load runs a one-time settings upgrade,
 * then builds the control, its frmMain form and its tables, in that order. Most setters save
 * settings at once, calling SaveMono under Mono and Save otherwise.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Configuration;
using System.Drawing;
using System.IO;
using System.IO.Ports;
using System.Reflection;
using oblavia.nfpa1x3.Properties;

namespace oblavia.nfpa1x3
{
    public class MainControl : oblavia.mcNfpa
    {
        /// <summary>
        /// The primary instantiator for MainControl.
        /// </summary>
        /// <param name="args">
        /// The command line arguments originally processed at main. Used for version checking upgrades.
        /// </param>
        /// <returns>
        /// The fully instantiated MainControl class with all initialized fields.
        /// </returns>
        public static MainControl Load( string[] args )
        {
			// UpgradeRequired defaults to True, so this block runs when user settings are fresh;
			// clearing and saving it at the end makes it run once.
			if (Settings.Default.UpgradeRequired)
			{
                // Used for determining if upgrading from 1.5.1.3 to 1.5.5.3
                Version testVersion = new Version(1, 6, 2, 2);
                Version currentVersion = Assembly.GetEntryAssembly().GetName().Version;
                if (currentVersion.CompareTo(testVersion) == 0)
                {
                    string path = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    // The older path is adopted only if that file exists; otherwise dbPath keeps
                    // its current value.
                    if (File.Exists (path))
                    {
                        Settings.Default.dbPath = path;
                    }
                }
				Settings.Default.UpgradeRequired = false;
				Settings.Default.SaveXPlat();
			}
			
            MainControl mc = new MainControl();
            // The form is created and given the default font before loadTables runs, and it is
            // stored in the static m_Form that later overrides use to refresh fonts.
            m_Form = new frmMain(mc);
            m_Form.disablePics();
            m_Form.setFonts(mc.DefaultFont);
            mc.loadTables();

            return mc;
        }

        private                 MainControl  ()
        {
            HasImages = false;
            m_ModName = Resources.modulename;
        }

        protected override void fillLabelData(nfpa n, Hashtable label)
        {
            base.fillLabelData(n, label);
            // These values replace whatever size the base fill set, and they match the 300 by 113
            // reported by DieSize.
            n.Width  = 300;
            n.Height = 113;
        }

        protected override void setDefaultFont(string fnt)
        {
            Settings.Default.defaultFont = fnt;
			if (MonoSupport.IsRunningOnMono)
			{
				Settings.Default.SaveMono();
			}
			else
			{
	            Settings.Default.Save();				
			}			
            // The form is refreshed only after the new font name has been saved.
            m_Form.setFonts(fnt);
        }

        protected override string getDefaultFont()
        {
            return Settings.Default.defaultFont;
        }

        protected override string getDbPath()
        {
            return Settings.Default.dbPath;
        }

        protected override void setDbPath(string pth)
        {
            Settings.Default.dbPath = pth;
			if (MonoSupport.IsRunningOnMono)
			{
				Settings.Default.SaveMono();
			}
			else
			{
	            Settings.Default.Save();				
			}
            // The connection is reopened only after the new path is saved, so the stored path and
            // the open database match.
            openConnection(pth);
        }

        public override int XOffset
        {
            get
            {
                return Settings.Default.xcalibrationoffset;
            }
            set
            {
				Settings.Default.xcalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono)
				{
					Settings.Default.SaveMono();
				}
				else
				{
	                Settings.Default.Save();
				}
            }
        }

        public override int YOffset
        {
            get
            {
                return Settings.Default.ycalibrationoffset;
            }
            set
            {
                Settings.Default.ycalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono)
				{
					Settings.Default.SaveMono();
				}
				else
				{
	                Settings.Default.Save();
				}
            }
        }

        protected override DatabasePathCollection DatabaseHistoryInternal
        {
            get { return Settings.Default.databaseHistory; }
            // Unlike the other setters, this one does not call a save method.
            set { Settings.Default.databaseHistory = value; }
        }

        protected override System.Configuration.ApplicationSettingsBase ModuleSettings
        {
            get { return Settings.Default; }
        }

        public override System.Drawing.Size DieSize
        {
            get
            {
                return new System.Drawing.Size { Width = 300, Height = 113 };
            }
        }
    }

}
