/*
 * Connects one module's control to its per-user settings. Load runs a one-time settings upgrade,
 * builds the main form around a new control, applies fonts and loads tables. The font,
 * database-path and calibration setters write into the shared Settings.Default and save at once,
 * using SaveMono under Mono and Save elsewhere. Setting the path also reopens the connection, and
 * setting the font updates the form held in static m_Form.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Reflection;

namespace oblavia.cb9x8
{
    public class MainControl : mcNfpa
    {
        public static MainControl Load(string[] args)
        {
            if (Properties.Settings.Default.UpgradeRequired)
            {
                // CompareTo returns 0 only for exactly 1.6.2.2. Any other version skips the path
                // migration but still clears the flag below.
                if (System.Reflection.Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version(1, 6, 2, 2)) == 0)
                {
                    string oldDbPath = Properties.Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    // The old path is adopted only if that file exists. Otherwise dbPath keeps its
                    // current value.
                    if (File.Exists(oldDbPath))
                        Properties.Settings.Default.dbPath = oldDbPath;
                }
                // UpgradeRequired defaults to True, so the first run enters this block. Clearing
                // and saving the flag keeps later starts from repeating it.
                Properties.Settings.Default.UpgradeRequired = false;

                Properties.Settings.Default.SaveXPlat();
            }

            MainControl mc = new MainControl();
            // m_Form is static, so each Load replaces the form that every instance's
            // setDefaultFont updates.
            MainControl.m_Form = new frmMain(mc);
            MainControl.m_Form.enablePics();
            MainControl.m_Form.setFonts(mc.DefaultFont);

            mc.loadTables();

            return mc;
        }

        public MainControl()
        {
            this.HasImages = true;
            this.m_ModName = Properties.Resources.modulename;
        }

        protected override void fillLabelData(nfpa n, Hashtable label)
        {
            base.fillLabelData(n, label);
            // These match the 800 by 875 returned by DieSize. Change both together.
            n.Width = 800;
            n.Height = 875;
        }

        protected override void setDefaultFont(string fnt)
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
            // This needs m_Form, which only Load assigns.
            m_Form.setFonts(fnt);
        }

        protected override string getDefaultFont()
        {
            return Properties.Settings.Default.defaultFont;
        }

        protected override string getDbPath()
        {
            return Properties.Settings.Default.dbPath;
        }

        protected override void setDbPath(string pth)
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
            // The path is saved before openConnection, so it stays stored even if opening fails.
            openConnection(pth);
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
                // Unlike the other setters, this does not save. The change persists only when the
                // settings are saved elsewhere.
                Properties.Settings.Default.databaseHistory = value;
            }
        }

        protected override System.Configuration.ApplicationSettingsBase ModuleSettings
        {
            get { return Properties.Settings.Default; }
        }

        public override Size DieSize
        {
            get { return new Size(800, 875); }
        }
    }
}
