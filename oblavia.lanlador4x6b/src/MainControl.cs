/*
 * Connects the shared label base class to this module's user settings and fixes every label at 600
 * by 400. Load runs a one-time settings upgrade, then creates the controller and its frmMain and
 * applies the default font. The getters read Settings.Default. Most setters change the value and
 * then save straight away, using SaveMono on Mono and Save elsewhere, so each change is stored at
 * once.
 */
using System;
using System.IO;
using System.Collections;
using System.Reflection;
using System.Drawing;

using printlib;

using oblavia.lanlador4x6b.Properties;

namespace oblavia.lanlador4x6b
{
    public class MainControl : mcLanlador
    {
        /// <summary>
        /// Must run before any form exists. m_Form is assigned from this static method, so one form
        /// reference is shared by all MainControl instances.
        /// </summary>
        public static MainControl Load(string[] args)
        {
            // UpgradeRequired defaults to True, so the block runs on a fresh settings store.
            // Clearing the flag and saving means it does not run again for that store.
            if (Settings.Default.UpgradeRequired)
            {
                if (Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version(1, 6, 2, 2)) == 0)
                {
                    string oldDbPath = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    if (File.Exists(oldDbPath))
                        Settings.Default.dbPath = oldDbPath;
                }

                Settings.Default.UpgradeRequired = false;
                Settings.Default.SaveXPlat();
            }

            MainControl mc = new MainControl();
            // The form must exist before setFonts is called, and its constructor reads Projects
            // and Languages from mc.
            m_Form = new frmMain(mc);
            m_Form.setFonts(mc.DefaultFont);
            return mc;
        }

        protected override void fillLabelData(lanlador a, Hashtable record)
        {
            // The size is set after the base call, so it overrides any width or height the base
            // filled in from the record.
            base.fillLabelData(a, record);
            a.Width = 600;
            a.Height = 400;
        }

        public MainControl()
        {
            HasImages = false;
        }

        protected override string getDbPath()
        {
            return Settings.Default.dbPath;
        }

        /// <summary>
        /// The path is saved before openConnection runs, so it stays stored even if opening the
        /// connection throws.
        /// </summary>
        protected override void setDbPath(string pth)
        {
            Settings.Default.dbPath = pth;

            if (MonoSupport.IsRunningOnMono)
                Settings.Default.SaveMono();
            else
                Settings.Default.Save();

            openConnection(pth);
        }

        protected override string getDefaultFont()
        {
            return Settings.Default.defaultFont;
        }

        public override string DefaultLanguage
        {
            get
            {
                return Settings.Default.defaultLanguage;
            }
        }

        protected override string setDefaultLanguage
        {
            set
            {
                Settings.Default.defaultLanguage = value;

                if (MonoSupport.IsRunningOnMono)
                    Settings.Default.SaveMono();
                else
                    Settings.Default.Save();
            }
        }

        protected override void setDefaultFont(string fnt)
        {
            Settings.Default.defaultFont = fnt;
            // The form's fonts change at once, before the setting is written to disk.
            m_Form.setFonts(fnt);

            if (MonoSupport.IsRunningOnMono)
                Settings.Default.SaveMono();
            else
                Settings.Default.Save();
        }

        /// <summary>
        /// frmMain adds XOffset and YOffset to every printed page as a translation in label
        /// coordinates. For example, XOffset 5 moves the whole label 5 units along the label's long
        /// side.
        /// </summary>
        public override int XOffset
        {
            get { return Settings.Default.xcalibrationoffset; }
            set
            {
                Settings.Default.xcalibrationoffset = value;

                if (MonoSupport.IsRunningOnMono)
                    Settings.Default.SaveMono();
                else
                    Settings.Default.Save();
            }
        }

        public override int YOffset
        {
            get { return Settings.Default.ycalibrationoffset; }
            set
            {
                Settings.Default.ycalibrationoffset = value;

                if (MonoSupport.IsRunningOnMono)
                    Settings.Default.SaveMono();
                else
                    Settings.Default.Save();
            }
        }

        protected override DatabasePathCollection DatabaseHistoryInternal
        {
            get
            {
                return Settings.Default.databaseHistory;
            }
            // This setter only assigns the value and does not call Save, unlike the other setters
            // here.
            set
            {
                Settings.Default.databaseHistory = value;
            }
        }

        protected override System.Configuration.ApplicationSettingsBase ModuleSettings
        {
            get { return Settings.Default; }
        }

        /// <summary>
        /// Matches the 600 by 400 forced in fillLabelData and in frmMain.getLabel.
        /// </summary>
        public override Size DieSize
        {
            get
            {
                return new Size(600, 400);
            }
        }
    }
}
