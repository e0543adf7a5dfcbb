using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace oblavia.AmmoniaPipeMarking
{
    /// <summary>
    /// Host plug-in for ammonia pipe-marking labels (IIAR). The shell creates it through Load and
    /// drives the one label form; the marker is designed on the form, not kept in a database, and
    /// the form opens and saves no files.
    /// </summary>
    public class MainControl : IMainControl
    {
        protected Image m_ModuleIcon;
        protected string m_ModuleName;
        //the label form
        public static frmMain m_Form;

        private MainControl()
        {
            Assembly asm = Assembly.GetExecutingAssembly();
            m_ModuleIcon = Image.FromStream(asm.GetManifestResourceStream("oblavia.AmmoniaPipeMarking.Resources.ammonia-pipe-marking-label-icon-64x64.png"));
            ResourceManager resManager = new ResourceManager("oblavia.AmmoniaPipeMarking.Properties.Resources", asm);
            try
            {
                m_ModuleName = resManager.GetString("modulename");
            }
            catch
            {
                m_ModuleName = asm.GetName().Name;
            }
        }

        /// <summary>
        /// Only way to create the control: the form takes it, and reads the calibration offsets
        /// from it when printing.
        /// </summary>
        public static MainControl Load(string[] args)
        {
            MainControl mc = new MainControl();
            m_Form = new frmMain(mc, args);
            return mc;
        }

        public Image ModuleIcon { get { return m_ModuleIcon; } }

        public void Print() { m_Form.Print(); }
        public void QuickPrint() { m_Form.QuickPrint(); }
        public void PrintAll() { throw new NotImplementedException(); }
        public void PrintSelection() { throw new NotImplementedException(); }
        public void PrintCustom() { throw new NotImplementedException(); }
        public void PrintSign() { m_Form.PrintSign(); }
        public void PrintPreview() { m_Form.PrintPreview(); }

        public bool Close()
        {
            m_Form.Close();
            return true;
        }

        public bool OpenRecord() { return m_Form.Open(); }
        public bool SaveRecord() { return m_Form.Save(); }
        public bool SaveRecordAs() { return m_Form.SaveAs(); }

        /// <summary>
        /// Horizontal printer calibration offset in 1/100 inch, kept in the user settings; setting
        /// it redraws the label.
        /// </summary>
        public int XOffset
        {
            get { return Properties.Settings.Default.xcalibrationoffset; }
            set
            {
                Properties.Settings.Default.xcalibrationoffset = value;
                SaveSettings();
                m_Form.refreshLabel();
            }
        }

        public int YOffset
        {
            get { return Properties.Settings.Default.ycalibrationoffset; }
            set
            {
                Properties.Settings.Default.ycalibrationoffset = value;
                SaveSettings();
                m_Form.refreshLabel();
            }
        }

        private static void SaveSettings()
        {
            if (MonoSupport.IsRunningOnMono)
                Properties.Settings.Default.SaveMono();
            else
                Properties.Settings.Default.Save();
        }

        /// <summary>The family of the form's font; a family set here is used at 10 points.</summary>
        public string DefaultFont
        {
            get { return m_Form.CurrentFont.FontFamily.Name; }
            set
            {
                try
                {
                    m_Form.CurrentFont = new Font(value, 10.0f);
                }
                catch
                {
                    m_Form.CurrentFont = new Font(value, 10.0f, FontStyle.Italic);
                }
            }
        }

        // The module has no database: the record commands do nothing.
        public string[] SearchDatabase(string srchStr, string srchType) { return null; }
        public void ClearSearchResults() { }
        public void GoToFirstRecord() { }
        public void GoToPreviousRecord() { }
        public void GoToNextRecord() { }
        public void GoToLastRecord() { }
        public bool DeleteRecord() { throw new NotImplementedException(); }
        public bool SetMode(DisplayMode dm) { return true; }
        public void ShowImages() { }
        public void HideImages() { }
        public bool SetDatabaseFile(string file) { throw new NotImplementedException(); }
        public string DatabaseFile { get { return string.Empty; } }
        public string[] DatabaseHistory { get { return null; } }

        public bool Copy() { throw new NotImplementedException(); }
        public bool Paste() { throw new NotImplementedException(); }
        public bool Cut() { throw new NotImplementedException(); }
        public bool Undo() { throw new NotImplementedException(); }
        public bool Redo() { throw new NotImplementedException(); }

        public string ModuleName { get { return m_ModuleName; } }
        public string RecordName { get { return string.Empty; } }
        public Form MainForm { get { return m_Form; } }
        public string[] SearchTypes { get { return new string[] { }; } }
        public bool HasImages { get { return false; } }
        public int RecordNumber { get { return -1; } }
        public int RecordTotal { get { return -1; } }
        public bool HasDB { get { return false; } }

        /// <summary>
        /// The commands and properties the shell offers for this module (the keys the shell reads,
        /// true where supported). Open and save are off: the form's Open/Save/SaveAs do nothing.
        /// </summary>
        public Hashtable GetFunctionalityList()
        {
            Hashtable ht = new Hashtable();
            foreach (string on in new[] { "Print", "QuickPrint", "PrintPreview", "PrintSign", "Close",
                "DefaultFont", "ModuleName", "XOffset", "YOffset" })
                ht.Add(on, true);
            foreach (string off in new[] { "PrintAll", "PrintSelection", "PrintCustom", "PrintDieCutSheet",
                "OpenRecord", "SearchDatabase", "ClearSearchResults", "GoToFirstRecord", "GoToPreviousRecord",
                "GoToNextRecord", "GoToLastRecord", "DeleteRecord", "SaveRecord", "SaveRecordAs", "SetNewMode",
                "SetEditMode", "ShowImages", "HideImages", "SetDatabaseFile", "DatabaseFile", "RecordName",
                "Delete", "Cut", "Copy", "Paste", "Undo", "Redo", "PageSetup", "FullColorPrint" })
                ht.Add(off, false);
            return ht;
        }
    }
}
