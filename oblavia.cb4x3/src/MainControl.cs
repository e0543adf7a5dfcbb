/*
 * Supplies the label module's controller on top of mcNfpa, keeping every module setting in the
 * shared Settings.Default instance. Load clears a pending upgrade flag, builds the controller and
 * its frmMain, applies the default font, then loads tables before handing the controller back. The
 * overrides read font, database path, calibration offsets and database history straight from the
 * settings. The font, path and offset setters persist with SaveMono on Mono and Save elsewhere.
 */
using System;
using System.IO;
using System.Data.OleDb;
using System.Configuration;
using System.Collections;
using System.Reflection;
using System.Drawing;
using System.Drawing.Printing;
using oblavia.cb4x3.Properties;

namespace oblavia.cb4x3
{
	public class MainControl :  mcNfpa
	{
		#region Load
		#pragma warning disable 612
		public static MainControl Load(string[] args)
		{
			if(Settings.Default.UpgradeRequired == true)
			{
				string oldpath;
				// CompareTo returns 0 only on an exact match, so the saved path is carried over
				// only when the running assembly is exactly 1.6.2.2. Any other version just clears
				// the flag.
				if(Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version(1,6,2,2)) == 0)
				{
					oldpath = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
					if(File.Exists(oldpath))
					{
						Settings.Default.dbPath = oldpath;
					}
				}

				// The flag is cleared and saved whether or not a path was migrated, so this block
				// runs only on the first start after the flag is set.
				Settings.Default.UpgradeRequired = false;
				Settings.Default.SaveXPlat();
			}
			MainControl mc = new MainControl();
			// The form is created and its pictures and fonts are set before loadTables runs.
			m_Form = new frmMain(mc);
			((frmMain)m_Form).enablePics();
			((frmMain)m_Form).setFonts(mc.DefaultFont);
			mc.loadTables();
			return mc;
		}
		#pragma warning restore 612
		#endregion
		
		/// <summary>
		/// Constructor sets properties for mcNfpa.
		/// </summary>
		public MainControl()
		{
			HasImages = true;
			m_ModName = oblavia.cb4x3.Properties.Resources.modulename;
		}
		protected override void fillLabelData(nfpa n, Hashtable label)
		{
			base.fillLabelData(n,label);
			// The 350x400 size matches DieSize and the designer's label panel.
			n.Width = 350;
			n.Height = 400;
		}
		protected override void setDefaultFont(string fnt)
		{
			Settings.Default.defaultFont = fnt;
			if(MonoSupport.IsRunningOnMono) Settings.Default.SaveMono();
			else Settings.Default.Save();
			((frmMain)m_Form).setFonts(fnt);
		}
		protected override string getDefaultFont()
		{
			return Settings.Default.defaultFont;
		}
		protected override string getDbPath()
		{
			return Settings.Default.dbPath;
		}
		#pragma warning disable 612
		protected override void setDbPath(string pth)
		{
			Settings.Default.dbPath = pth;
			if(MonoSupport.IsRunningOnMono) Settings.Default.SaveMono();
			else Settings.Default.Save();
			// The new path is written and saved before openConnection is called with it.
			openConnection(pth);
		}
		#pragma warning restore 612
		public override int XOffset
		{
			get
			{
				return Settings.Default.xcalibrationoffset;
			}
			set
			{
				Settings.Default.xcalibrationoffset = value;
				if(MonoSupport.IsRunningOnMono) Settings.Default.SaveMono();
				else Settings.Default.Save();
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
				if(MonoSupport.IsRunningOnMono) Settings.Default.SaveMono();
				else Settings.Default.Save();
			}
		}
		protected override DatabasePathCollection DatabaseHistoryInternal
		{
			get
			{
				return Settings.Default.databaseHistory;
			}
			set
			{
				// Unlike the other setters, this one does not save, so the change stays in memory
				// until the settings are next saved.
				Settings.Default.databaseHistory = value;
			}
		}
		protected override ApplicationSettingsBase ModuleSettings
		{
			get
			{
				return Settings.Default;
			}
		}
		public override Size DieSize
		{
			get
			{
				return new Size(350,400);
			}
		}
	}
}
