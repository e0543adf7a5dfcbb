/*
 * Acts as the module's entry object for a host shell: it upgrades settings, loads the icon and
 * localized name, opens the chemical database, and then forwards print, navigation, search and
 * save commands to one static frmGHS instance. Load must run first, because the constructor opens
 * the database before m_Form exists and most commands dereference m_Form. Opening a database runs
 * from SetDatabaseFile to SetupIGhsDatabase, then an optional PromptCreateDatabase, a schema
 * check, a settings save and a history update. DatabaseLoaded records the outcome and gates the
 * record commands. Settings changed through the properties are written back at once, with SaveMono
 * on Mono and Save elsewhere.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Collections.Generic;
using System.Globalization;
using System.Resources;

using oblavia.Ghs.Core;

namespace oblavia.GHS.International
{
	/// <summary>
	/// Implements both the shell contract and die-cut sheet printing; the die-cut members only hand
	/// off to the form.
	/// </summary>
	public class MainControl : MainControlBase, IMainControl, IPrintDieCutSheets
	{
		protected Image m_ModuleIcon;
		protected string m_ModuleName;

	    /// <summary>
	    /// Static, so every instance shares one form; Load assigns it, and Close clears it once the
	    /// form is disposed.
	    /// </summary>
	    public static frmGHS m_Form;
        /// <summary>
        /// The owned connection. SetDatabaseFile disposes the previous one only after a replacement
        /// succeeds, and Close disposes it when the form goes away.
        /// </summary>
        protected IGhsDatabase m_GhsDatabase;

		/// <summary>
		/// Maps localized search labels to the column names the form searches on; SearchTypes fills
		/// it on first use, and it is shared statically.
		/// </summary>
		private static Dictionary<string, string> ColumnNameMap;

		private MessageBoxProxy m_MessageBoxProxy;

		/// <summary>
		/// Private, so in this code only Load creates instances.
		/// </summary>
		private MainControl()
		{
			// On the first start after an upgrade, takes a database path from older settings when
			// the entry assembly's version matches exactly. The flag is then cleared and saved, so
			// later starts skip this block.
			if (Properties.Settings.Default.UpgradeRequired) {
				if (System.Reflection.Assembly.GetEntryAssembly ().GetName ().Version.CompareTo (new Version (1, 6, 2, 2)) == 0) {
					string prevFilename = Properties.Settings.Default.Get1_5_1_3To1_5_5_3DbPath("oblavia.GHS.Properties.Settings");
					// The old path is adopted only if its file still exists; otherwise
					// DatabaseFile falls back to the saved or default path.
					if (File.Exists (prevFilename)) {
						Properties.Settings.Default.dbPath = prevFilename;
					}
				}
				Properties.Settings.Default.UpgradeRequired = false;
				Properties.Settings.Default.SaveXPlat ();
			}
            // The handler loads the Label Designer module from the modules folder under the
            // startup path.
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            var executingAssembly = Assembly.GetExecutingAssembly();
			// The resource name must match the embedded file's full manifest name exactly.
			m_ModuleIcon = Image.FromStream(executingAssembly.GetManifestResourceStream(
						"oblavia.GHS.International.Resources.ghs-label-icon-64x64.png")
			);

			var resourceManager = new ResourceManager("oblavia.GHS.International.Properties.Resources", executingAssembly);
			// If the localized lookup throws, the assembly's short name is used as the module
			// name.
			try {
				m_ModuleName = resourceManager.GetString ("modulename");
			}
			catch {
				m_ModuleName = executingAssembly.GetName ().Name;
			}

			// m_Form is still null here, so SetDatabaseFile skips its form refresh and only
			// updates settings, history and m_GhsDatabase.
			DatabaseLoaded = SetDatabaseFile(DatabaseFile);
		}

		/// <summary>
		/// The control is created before the form because its constructor opens the database and
		/// frmGHS receives the finished control. The form font then comes from the defaultFont
		/// setting, which defaults to "Arial".
		/// </summary>
		public static MainControl Load (string[] args)
		{
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            var mc = new MainControl ();
			m_Form = new frmGHS (mc, args);
			m_Form.SetFont (mc.DefaultFont);
            
            return mc;
		}

        /// <summary>
        /// Every failed lookup resolves to the same file, whatever args.Name holds;
        /// Assembly.LoadFile throws if that file is missing.
        /// </summary>
        private static Assembly CurrentDomain_AssemblyResolve(Object sender, ResolveEventArgs args)
        {
            string assemblyPath = Path.Combine(Application.StartupPath, Path.Combine("modules", "Label Designer.dll"));
            return Assembly.LoadFile(assemblyPath);
        }

		#region IMainControlBase
		public void Print ()
		{
			m_Form.Print ();
		}

		public void QuickPrint ()
		{
			m_Form.QuickPrint ();
		}

		public void PrintAll ()
		{
			m_Form.PrintAll ();
		}

		public void PrintSelection ()
		{
			m_Form.PrintSelection ();
		}

		public void PrintCustom ()
		{
			m_Form.PrintCustom ();
		}

		public void PrintSign ()
		{
			throw new System.NotImplementedException ();
		}

		public void PageSetup ()
		{
			throw new System.NotImplementedException ();
		}

		public void PrintPreview ()
		{
			m_Form.PrintPreview ();
		}

		/// <summary>
		/// A WinForms close can be cancelled, so IsDisposed shows whether the form really closed.
		/// Only then is the form reference dropped and the database disposed; a cancelled close
		/// returns false.
		/// </summary>
		public bool Close ()
		{
			m_Form.Close ();
			bool formIsClosed = m_Form.IsDisposed;
			if (formIsClosed) {
				m_Form = null;
                if (m_GhsDatabase != null)
                    m_GhsDatabase.Dispose();
			}
			return formIsClosed;
		}

		public bool OpenRecord ()
		{
			throw new System.NotImplementedException ();
		}

		/// <summary>
		/// The calibration offsets live in user settings, default 0, and are saved on each set.
		/// </summary>
		public int XOffset {
			get {
				return Properties.Settings.Default.xcalibrationoffset;
			}
			set {
				Properties.Settings.Default.xcalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono)
					Properties.Settings.Default.SaveMono ();
				else
					Properties.Settings.Default.Save ();
			}
		}

		public int YOffset {
			get {
				return Properties.Settings.Default.ycalibrationoffset;
			}
			set {
				Properties.Settings.Default.ycalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono)
					Properties.Settings.Default.SaveMono ();
				else
					Properties.Settings.Default.Save ();
			}
		}

		/// <summary>
		/// Returns null when no database is loaded or srchType is not a key from SearchTypes.
		/// Otherwise the localized key is turned into a column name for the form, and the record
		/// counter is refreshed.
		/// </summary>
		public string[] SearchDatabase (string srchStr, string srchType)
		{
			string[] srchMatches = null;
			if (DatabaseLoaded && ColumnNameMap.ContainsKey (srchType)) {
				srchMatches = m_Form.SearchDatabase (srchStr, ColumnNameMap [srchType]);
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
			return srchMatches;
		}

		public void ClearSearchResults ()
		{
			if (DatabaseLoaded) {
				m_Form.ClearSearch ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
		}

		/// <summary>
		/// The navigation methods share one pattern: act on the form, then pass RecordTotal and
		/// RecordIndex to setRecordCount so the shell's counter follows the form. Without a
		/// database they only set a status message.
		/// </summary>
		public void GoToFirstRecord ()
		{
			if (DatabaseLoaded) {
				m_Form.GoToFirstRecord ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
		}

		public void GoToPreviousRecord ()
		{
			if (DatabaseLoaded) {
				m_Form.GoToPreviousRecord ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
		}

		public void GoToNextRecord ()
		{
			if (DatabaseLoaded) {
				m_Form.GoToNextRecord ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
		}

		public void GoToLastRecord ()
		{
			if (DatabaseLoaded) {
				m_Form.GoToLastRecord ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
			}
			else {
				setStatus (ErrorMessages.NoDatabase);
			}
		}

		/// <summary>
		/// Returns the form's result; the counter is refreshed whether or not the delete succeeded.
		/// </summary>
		public bool DeleteRecord ()
		{
			if (DatabaseLoaded) {
				bool success = m_Form.DeleteRecord ();
				setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
				return success;
			}
			setStatus (ErrorMessages.NoDatabase);
			return false;
		}

		public bool SaveRecord ()
		{
			if (DatabaseLoaded) {
				return m_Form.Save ();
			}
			setStatus (ErrorMessages.NoDatabase);
			return false;
		}

		/// <summary>
		/// Unlike SaveRecord, this is not gated by DatabaseLoaded.
		/// </summary>
		public bool SaveRecordAs ()
		{
			return m_Form.SaveAs ();
		}

		public bool SetMode (DisplayMode dm)
		{
			if (DatabaseLoaded) {
				return m_Form.SetDisplayMode (dm);
			}
			setStatus (ErrorMessages.NoDatabase);
			return false;
		}

		public void ShowImages ()
		{
			throw new System.NotImplementedException ();
		}

		public void HideImages ()
		{
			throw new System.NotImplementedException ();
		}

        /// <summary>
        /// If the user agrees, the file is created on the progress dialog's worker, behind a
        /// marquee with no cancel button. Returns true only when that dialog closes with OK;
        /// answering No returns false without touching the file.
        /// </summary>
        bool PromptCreateDatabase(string text, string caption, string file)
        {
            if (MessageBox.Show(text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
                frmProgressBar pb;
                pb = new frmProgressBar();
                pb.Text = Localizable.CreatingDatabaseTitle;
                pb.Caption = Localizable.CreatingDatabaseMessage;
                pb.WorkerThread += (sender, e) => {
                    SqliteGhsDatabase.CreateGhsDatabase(file);
                };
                pb.ProgressStyle = ProgressBarStyle.Marquee;
                pb.ShowCancel = false;

                return pb.ShowDialog() == DialogResult.OK;
            }
            return false; //abort
        }

        /// <summary>
        /// A value that parses as a connection string opens a PostgreSQL database, as in GHS OSHA.
        /// Anything else, such as a plain file path, makes the builder throw and is handed to
        /// GetDatabase as a path. The caller treats a null result as no database at that location.
        /// </summary>
        IGhsDatabase SetupIGhsDatabase(String file)
        {
            IGhsDatabase db = null;
            try
            {
                // The builder is created with ODBC rules. "Server=h;Database=d" parses as a
                // connection string, but a plain path such as C:\data\chemicals.db is not in
                // key=value form and throws.
                DbConnectionStringBuilder builder = new DbConnectionStringBuilder(true);
                builder.ConnectionString = file; //This will throw ArgumentException if it's an invalid connection string, which is expected for some cases
                // The string itself is not passed in here; SetDatabaseFile hands it over
                // afterwards through DatabasePath.
                db = GhsDatabase.GetDatabase(GhsDatabaseType.PostgreSql);
                return db;
            }
            catch (ArgumentException)
            {
                //Skip since we have ways of handling this
            }
            
            // For a path, GetDatabase picks the database; a null result sends SetDatabaseFile to
            // the create prompt.
            db = GhsDatabase.GetDatabase(file);
            
            return db;
        }

		/// <summary>
		/// Returns true only when a database is obtained and its schema verifies. On failure an
		/// error box appears, m_GhsDatabase keeps the previous connection, and DatabaseLoaded
		/// becomes false.
		/// </summary>
		public bool SetDatabaseFile (string file)
		{
			bool success = true;
            
			// check for file and create new
            IGhsDatabase db = SetupIGhsDatabase(file);
            
			if (db == null) {
                // The prompt's return value is not used; the path is looked up again, and if that
                // still gives null, the FailedFile box below is shown.
                PromptCreateDatabase(string.Format(CultureInfo.CurrentCulture, ErrorMessages.FmtCreateDb, file), Localizable.DatabaseNotFoundError, file);
                db = SetupIGhsDatabase(file);
            }
            
            if (db != null)
            {
                db.DatabasePath = file;
                
                if (db.VerifySchema())
                {
                    //Let's use EU as a default
                    db.CompetentAuthority = db.GetCompetentAuthority("EU");
                    // Only a verified database becomes the remembered dbPath, so a bad path never
                    // replaces a working one in settings.
                    Properties.Settings.Default.dbPath = file;

					if (MonoSupport.IsRunningOnMono)
						Properties.Settings.Default.SaveMono ();
					else
						Properties.Settings.Default.Save ();

                    // This branch runs only after Load has created the form. It rebinds the form,
                    // reloads its language and product lists, moves to the first record and
                    // re-enables the form if it was disabled.
                    if (m_Form != null)
                    {
                        m_Form.SetDatabase(db);
                        m_Form.ResetGhsLanguages ();
                        m_Form.ResetGhsProducts ();
                        m_Form.GoToFirstRecord();
                        if (!m_Form.Enabled)
                            m_Form.Enabled = true;
                        setRecordCount (m_Form.RecordTotal, m_Form.RecordIndex);
                    }
                    UpdateDatabaseHistory(db.DatabasePath);
                }
                else
                {
                    MessageBox.Show(ErrorMessages.FailedSchema, ErrorMessages.FailedChangeCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    success = false;
                }
            }
            else
            {
                MessageBox.Show(ErrorMessages.FailedFile, ErrorMessages.FailedChangeCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                success = false;
            }
            // The old connection is disposed only after the new one has been accepted.
            if (success) {
                if (m_GhsDatabase != null)
                {
                    m_GhsDatabase.Dispose();
                }
                m_GhsDatabase = db;
            }

			// The constructor and the DatabaseFile setter assign this same return value to
			// DatabaseLoaded again.
			DatabaseLoaded = success;
			return success;
		}

		public bool Delete ()
		{
			throw new System.NotImplementedException ();
		}

		public bool Copy ()
		{
			throw new System.NotImplementedException ();
		}

		public bool Paste ()
		{
			throw new System.NotImplementedException ();
		}

		public bool Cut ()
		{
			throw new System.NotImplementedException ();
		}

		public bool Undo ()
		{
			throw new System.NotImplementedException ();
		}

		public bool Redo ()
		{
			throw new System.NotImplementedException ();
		}

		/// <summary>
		/// The setter saves the font and applies it to the form immediately, so m_Form must exist.
		/// </summary>
		public string DefaultFont {
			get {
				return Properties.Settings.Default.defaultFont;
			}
			set {
				Properties.Settings.Default.defaultFont = value;
				if (MonoSupport.IsRunningOnMono)
					Properties.Settings.Default.SaveMono ();
				else
					Properties.Settings.Default.Save ();
				m_Form.SetFont (value);
			}
		}

		/// <summary>
		/// When no path is saved (the setting defaults to empty), this falls back to chemicals.db
		/// in the shared data folder. The setter does not write dbPath itself; SetDatabaseFile
		/// stores it only on success.
		/// </summary>
		public string DatabaseFile {
			get {
				if (!string.IsNullOrEmpty (Properties.Settings.Default.dbPath)) {
					return Properties.Settings.Default.dbPath;
				}
				return Path.Combine (PathSupport.DuraSuiteDataPath, "chemicals.db");
			}
			set {
				DatabaseLoaded = SetDatabaseFile (value);
			}
		}

		public virtual string[] DatabaseHistory {
			get {
				// No history until the first database opens.
				if (Properties.Settings.Default.databaseHistory == null)
					return new string[0];
				// Returns a copy, so callers that change the array leave the stored history as it
				// is.
				string[] copyHistory = new string[Properties.Settings.Default.databaseHistory.Count];
				Properties.Settings.Default.databaseHistory.CopyTo (copyHistory, 0);
				return copyHistory;
			}
		}

		/// <summary>
		/// Moves dbPath to the front without duplicating it. With [A,B,C], opening C finds index 2,
		/// removes it and inserts it first, giving [C,A,B]. Opening A finds index 0 and changes
		/// nothing. Opening a new D finds -1 and only inserts it, giving [D,A,B,C].
		/// </summary>
		private void UpdateDatabaseHistory (string dbPath)
		{
			if (Properties.Settings.Default.databaseHistory == null) {
				Properties.Settings.Default.databaseHistory = new DatabasePathCollection ();
				Properties.Settings.Default.databaseHistory.Add (dbPath);
			}
			else {
				int index = Properties.Settings.Default.databaseHistory.IndexOf (dbPath);
				if (index != 0) { //the path is not the first item
					if (index != -1) { //it does not exist we shouldn't remove it
						Properties.Settings.Default.databaseHistory.Remove (dbPath);
					}
					Properties.Settings.Default.databaseHistory.Insert (0, dbPath);
				}
			}

			if (MonoSupport.IsRunningOnMono)
				Properties.Settings.Default.SaveMono ();
			else
				Properties.Settings.Default.Save ();
		}

		public string ModuleName {
			get { return m_ModuleName; }
		}

		public Image ModuleIcon {
			get { return m_ModuleIcon; }
		}

		public string RecordName {
			get { return m_Form.RecordName; }
		}

		public Form MainForm {
			get { return m_Form; }
		}

		public bool DisplaySymbols {
			get {
				throw new System.NotImplementedException ();
			}
		}

		/// <summary>
		/// The map is built on the first call, so its keys follow the UI culture at that moment.
		/// Equal localized labels would overwrite one another.
		/// </summary>
		public string[] SearchTypes {
			get {
				if (ColumnNameMap == null) {
					ColumnNameMap = new Dictionary<string, string> ();
					ColumnNameMap [Localizable.ProductName] = "Product Name";
					ColumnNameMap [Localizable.UnNumber] = "UN Number";
					ColumnNameMap [Localizable.CasNumber] = "CAS Number";
					ColumnNameMap [Localizable.EcNumber] = "EC Number";
				}
				string[] keys = new string[ColumnNameMap.Count];
				ColumnNameMap.Keys.CopyTo (keys, 0);
				return keys;
			}
		}

		public bool HasImages {
			get {
				return false;
			}
		}

		/// <summary>
		/// RecordIndex is zero-based, and the shell shows one-based numbers: index 0 is reported as
		/// record 1.
		/// </summary>
		public int RecordNumber {
			get {
				return m_Form.RecordIndex + 1;
			}
		}

		public int RecordTotal {
			get {
				return m_Form.RecordTotal;
			}
		}

		public bool HasDB {
			get {
				return true;
			}
		}

		/// <summary>
		/// Tells the shell which commands to enable. Every entry marked false except SaveRecordAs
		/// names a member that throws NotImplementedException.
		/// </summary>
		public System.Collections.Hashtable GetFunctionalityList ()
		{
			Hashtable hashFunc = new Hashtable ();
			hashFunc.Add ("Print", true);
			hashFunc.Add ("QuickPrint", true);
			hashFunc.Add ("PrintAll", true);
			hashFunc.Add ("PrintSelection", true);
			hashFunc.Add ("PrintCustom", true);
			hashFunc.Add ("PrintDieCutSheet", true);
			hashFunc.Add ("PrintPreview", true);
			hashFunc.Add ("Close", true);
			hashFunc.Add ("OpenRecord", false);
			hashFunc.Add ("SearchDatabase", true);
			hashFunc.Add ("ClearSearchResults", true);
			hashFunc.Add ("GoToFirstRecord", true);
			hashFunc.Add ("GoToPreviousRecord", true);
			hashFunc.Add ("GoToNextRecord", true);
			hashFunc.Add ("GoToLastRecord", true);
			hashFunc.Add ("DeleteRecord", true);
			hashFunc.Add ("SaveRecord", true);
			hashFunc.Add ("SaveRecordAs", false);
			hashFunc.Add ("SetNewMode", true);
			hashFunc.Add ("SetEditMode", true);
			hashFunc.Add ("ShowImages", false);
			hashFunc.Add ("HideImages", false);
			hashFunc.Add ("SetDatabaseFile", true);
			hashFunc.Add ("DefaultFont", true);
			hashFunc.Add ("DatabaseFile", true);
			hashFunc.Add ("ModuleName", true);
			hashFunc.Add ("RecordName", true);
			hashFunc.Add ("Delete", false);
			hashFunc.Add ("Cut", false);
			hashFunc.Add ("Copy", false);
			hashFunc.Add ("Paste", false);
			hashFunc.Add ("Undo", false);
			hashFunc.Add ("Redo", false);
			hashFunc.Add ("PrintSign", false);
			hashFunc.Add ("PageSetup", false);
			hashFunc.Add ("XOffset", true);
			hashFunc.Add ("YOffset", true);
			hashFunc.Add ("FullColorPrint", true);
			return hashFunc;
		}

		/// <summary>
		/// Gates the record commands; it stays false until a SetDatabaseFile call succeeds.
		/// </summary>
		internal bool DatabaseLoaded {
			get;
			set;
		}

		/// <summary>
		/// Null until a database has opened successfully.
		/// </summary>
		internal IGhsDatabase IGhsDatabase {
			get {
				return m_GhsDatabase;
			}
		}

		public void SetStatusText (string status)
		{
			setStatus (status);
		}
		
		#endregion //IMainControl

		#region IPrintDieCutSheets
		
		public void PrintDie (DataRecord record, System.Drawing.Graphics g)
		{
			m_Form.PrintDie (record, g);
		}
		
		public virtual System.Drawing.Size DieSize {
			get { return m_Form.DieSize; }
		}
		
		public virtual RecordCollection Records {
			get { return m_Form.Records; }
		}

		public string RecordNameMember {
			get { return "Name"; }
		}
		#endregion //IPrintDieCutSheets
		
		/// <summary>
		/// Gets the active or custom message box if one is in place.
		/// Allows for headless testing of modal styled boxes.
		/// </summary>
		/// <value>The message box.</value>
		protected MessageBoxProxy MessageBox {
			// Inside this class the property hides System.Windows.Forms.MessageBox, so every
			// MessageBox.Show call here goes through the proxy, which is created on first use.
			get {
				if (m_MessageBoxProxy == null) {
					m_MessageBoxProxy = new MessageBoxProxy ();
				}
				return m_MessageBoxProxy;
			}
		}
	}
}
