/*
 * Routes the base control's database path, font, language, calibration offsets and database
 * history through the user-scoped Settings singleton. Setters persist each change at once, using
 * SaveMono under Mono and Save otherwise. Load runs a one-time upgrade step, then builds the
 * control and its frmMain and stores the form in the static m_Form, which setDefaultFont later
 * needs. Labels and the die size are both fixed at 900 by 600.
 */
using System;
using System.Collections;
using System.Data.OleDb;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;

using System.Reflection;
using System.Configuration;

using oblavia.lanlador6x9.Properties;

namespace oblavia.lanlador6x9 {
  public class MainControl : mcLanlador  {

    public static MainControl Load(string[] args) {
      // workaround for upgrade-issue from 1.5.1.3 (installer) to 1.5.5.3 
      // upgrade was still requested after version update because of check in installer project properties
      if(Settings.Default.UpgradeRequired){
        if(Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version("1.6.2.2")) == 0 ){
          string altDbPath = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
          // dbPath is replaced only if the alternate file exists; otherwise the current path is
          // kept.
          if(File.Exists(altDbPath)){
            Settings.Default.dbPath = altDbPath;
          }
        }
        
        // Clearing and saving the flag makes this block run only until the next successful save of
        // this user's settings.
        Settings.Default.UpgradeRequired = false;
        Settings.Default.SaveXPlat();
      }
      
      MainControl mc  = new MainControl();
      m_Form          = new frmMain(mc);
      m_Form.setFonts(mc.DefaultFont);

      return mc;
    }

    protected override void fillLabelData(lanlador a, Hashtable record) {
      base.fillLabelData(a, record);
      // Set after the base fill so these values override whatever the base assigned; they match
      // DieSize.
      a.Width  = 900;
      a.Height = 600;
    }

    public MainControl() : base() {
			HasImages = false;
		}

    protected override string getDbPath() {
      return Settings.Default.dbPath;
    }

    protected override void setDbPath(string pth) {
      Settings.Default.dbPath = pth;

      if(MonoSupport.IsRunningOnMono){
        Settings.Default.SaveMono();
      }else{
        Settings.Default.Save();
      }
      
      // The path is saved before the connection opens, so it stays stored even if openConnection
      // fails.
      openConnection(pth);
    }

    protected override string getDefaultFont() {
      return Settings.Default.defaultFont;
    }

    public override string DefaultLanguage {
      get {
        return Settings.Default.defaultLanguage;
      }
    }
    
    protected override string setDefaultLanguage {
      set {
        Settings.Default.defaultLanguage = value;

        if(MonoSupport.IsRunningOnMono){
          Settings.Default.SaveMono();
        }else{
          Settings.Default.Save();
        }
      }
    }

    protected override void setDefaultFont(string fnt) {
      Settings.Default.defaultFont = fnt;
      // m_Form must already be set by Load, or this call fails.
      m_Form.setFonts(fnt);
      
      if(MonoSupport.IsRunningOnMono){
        Settings.Default.SaveMono();
      }else{
        Settings.Default.Save();
      }
    }

    public override int XOffset {
      get {
        return Settings.Default.xcalibrationoffset;
      }
      set {
        Settings.Default.xcalibrationoffset = value;
        if(MonoSupport.IsRunningOnMono){
          Settings.Default.SaveMono();
        }else{
          Settings.Default.Save();
        }
      }
    }

    public override int YOffset {
      get {
        return Settings.Default.ycalibrationoffset;
      }
      set {
        Settings.Default.ycalibrationoffset = value;
        if(MonoSupport.IsRunningOnMono){
          Settings.Default.SaveMono();
        }else{
          Settings.Default.Save();
        }
      }
    }

    override protected DatabasePathCollection DatabaseHistoryInternal{
      get{ return Settings.Default.databaseHistory;}
      // Unlike the other setters, this one does not save the settings itself.
      set{Settings.Default.databaseHistory = value;}
    }

    override protected ApplicationSettingsBase ModuleSettings{
      get{ return Settings.Default; }
    }

    public override System.Drawing.Size DieSize {
         get { return  new System.Drawing.Size(900,600); }
    }
  }
}
