/*
 * Connects one module of the program to its user settings. The static loader runs a one-time
 * settings upgrade, builds the control and its form, and then loads tables. Each overridden
 * accessor reads or writes the shared Properties.Settings.Default instance, and setters save it at
 * once, using the Mono save or the standard one. Changing the database path also reopens the
 * connection, and changing the font refreshes the form's fonts.
 */
using System;
using System.Configuration;
using System.Collections;
using System.Drawing;
using System.IO;

using System.Windows.Forms;
using oblavia;

namespace oblavia.nfpa6x9
{
    public class MainControl :
      mcNfpa
    {
        public static MainControl Load(string[] args)
        {
            // The upgrade runs once: the flag defaults to true, and it is cleared and saved
            // afterwards, so later starts skip this block.
            if (Properties.Settings.Default.UpgradeRequired)
            {
                // An older database path is carried over only when the running assembly's version
                // equals this exact one and the file still exists; otherwise dbPath is left
                // unchanged.
                if (System.Reflection.Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version("1.6.2.2")) == 0)
                {
                    string pth = Properties.Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    if (File.Exists(pth))
                    {
                        Properties.Settings.Default.dbPath = pth;
                    }
                }
                Properties.Settings.Default.UpgradeRequired = false;
                Properties.Settings.Default.SaveXPlat();
            }
            MainControl mc = new MainControl();
            // m_Form is assigned from a static method, so each Load replaces the form that
            // setDefaultFont refreshes.
            m_Form = new frmMain(mc);
            m_Form.setFonts(mc.DefaultFont);
            m_Form.enablePics();
            mc.loadTables();
            return mc;
        }
        public MainControl()
        {
            HasImages = true;
            m_ModName = Properties.Resources.modulename;
        }
        protected override void fillLabelData(nfpa n, Hashtable label)
        {
            base.fillLabelData(n, label);
            // Every label is forced to 900 by 600, matching DieSize, whatever the base call filled
            // in.
            n.Width = 900;
            n.Height = 600;
        }

        protected override void setDefaultFont(string fnt)
        {
            Properties.Settings.Default.defaultFont = fnt;
            if (MonoSupport.IsRunningOnMono)
                Properties.Settings.Default.SaveMono();
            else
                Properties.Settings.Default.Save();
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
                Properties.Settings.Default.SaveMono();
            else
                Properties.Settings.Default.Save();
            // The path is saved before the connection opens, so it persists even if opening fails.
            openConnection(pth);
        }

        public override int XOffset { get { return Properties.Settings.Default.xcalibrationoffset; } set { Properties.Settings.Default.xcalibrationoffset = value; if (MonoSupport.IsRunningOnMono) Properties.Settings.Default.SaveMono(); else Properties.Settings.Default.Save(); } }
        public override int YOffset { get { return Properties.Settings.Default.ycalibrationoffset; } set { Properties.Settings.Default.ycalibrationoffset = value; if (MonoSupport.IsRunningOnMono) Properties.Settings.Default.SaveMono(); else Properties.Settings.Default.Save(); } }
        /// <summary>
        /// Unlike the offset setters, assigning the history here does not save settings.
        /// </summary>
        protected override DatabasePathCollection DatabaseHistoryInternal { get { return Properties.Settings.Default.databaseHistory; } set { Properties.Settings.Default.databaseHistory = value; } }
        protected override ApplicationSettingsBase ModuleSettings { get { return Properties.Settings.Default; } }
        public override Size DieSize { get { return new Size(900, 600); } }
    }
}
