/*
 * Connects the module's main form to the host's module interfaces. Print, navigation and record
 * calls are forwarded to the static frmMain instance, and navigation calls then pass the form's
 * record total and index to setRecordCount. The open database lives in m_GhsDatabase together with
 * the DatabaseLoaded flag. SetDatabaseFile is the only code that assigns m_GhsDatabase, and it
 * does so only after the new database passes VerifySchema. Saved values such as the database path,
 * its history, the font and the calibration offsets go through Settings.Default and are saved as
 * soon as they change. The constructor is private, so Load is the way to build an instance: it
 * opens the database first and creates the form afterwards.
 */
using System;
using System.IO;
using System.Data;
using System.Data.Common;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.CodeDom.Compiler;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

using oblavia.Ghs.Core;
using oblavia.Ghs.Osha.Properties;

namespace oblavia.Ghs.Osha {
	public class MainControl : MainControlBase, IPrintDieCutSheets, IMainControlEx, IMainControl {
		protected Image        m_ModuleIcon;
		protected string       m_ModuleName;
		protected IGhsDatabase m_GhsDatabase;

		/// <summary>
		/// Shared by every instance because it is static; Load assigns it and Close clears it once
		/// the form has been disposed.
		/// </summary>
		public static frmMain  m_Form;

		/// <summary>
		/// Maps the localized search-type labels shown to users onto database column names; it is
		/// filled only on the first read of SearchTypes.
		/// </summary>
		private static Dictionary<string, string> ColumnNameMap;
		private        MessageBoxProxy m_MessageBoxProxy;

		private MainControl() {
			#region Database path upgrade check
            // UpgradeRequired defaults to True, so this block runs against a fresh settings store
            // and then turns itself off.
            if (Settings.Default.UpgradeRequired) {
                if (Assembly.GetEntryAssembly().GetName().Version.CompareTo(new Version(1, 6, 2, 2)) == 0) { // Version 1.5.1.3 - 1.5.5.3
                    string path = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    // The older stored path is adopted only if a file exists there; otherwise
                    // dbPath keeps whatever value it already had.
                    if (File.Exists(path)) {
                        Settings.Default.dbPath = path;
                    }
                }
                // Cleared whether or not the version matched, so the check happens once per
                // settings store.
                Settings.Default.UpgradeRequired = false;
                Settings.Default.SaveXPlat();
            }
			#endregion

			Assembly a = Assembly.GetExecutingAssembly();
			m_ModuleIcon = Image.FromStream(a.GetManifestResourceStream("oblavia.Ghs.Osha.Resources.ghs-label-icon-64x64.png"));

			ResourceManager r = new ResourceManager("oblavia.Ghs.Osha.Properties.Resources", a);
			// Any exception from the resource lookup falls back to the assembly's simple name.
			try {
				m_ModuleName = r.GetString("modulename");
			}catch {
				m_ModuleName = a.GetName().Name;
			}

			// When no form exists yet, SetDatabaseFile skips all the form refresh steps and only
			// verifies, saves and records the database.
			DatabaseLoaded = SetDatabaseFile(DatabaseFile);
		}

		/// <summary>
		/// The order matters: the control and its database are created first, then the form
		/// receives the control and the arguments, and finally the saved default font is applied.
		/// </summary>
		public static MainControl Load(string[] args) {
			MainControl mc = new MainControl();
			m_Form = new frmMain(mc, args);
			m_Form.SetFont(mc.DefaultFont);

			return mc;
		}

		public void Print() {
			m_Form.Print();
		}

		public void QuickPrint() {
			m_Form.QuickPrint();
		}

		public void PrintAll() {
			m_Form.PrintAll();
		}

		public void PrintSelection() {
			m_Form.PrintSelection();
		}

		public void PrintCustom() {
			m_Form.PrintCustom();
		}

		public void PrintSign() {
			throw new NotImplementedException();
		}

		public void PageSetup() {
			throw new NotImplementedException();
		}

		public void PrintPreview() {
			m_Form.PrintPreview();
		}

		/// <summary>
		/// If the form stays open, IsDisposed is false, so nothing is released and false is
		/// returned to the caller.
		/// </summary>
		public bool Close() {
			m_Form.Close();
			bool r = m_Form.IsDisposed;
			//Assure any changes to module settings are cleared
			if (r) {
				m_Form = null;
				if (m_GhsDatabase != null) {
					m_GhsDatabase.Dispose();
				}
			}
			return r;
		}

		public bool OpenRecord() {
			throw new NotImplementedException();
		}

		public int XOffset {
			get {
				return Settings.Default.xcalibrationoffset;
			}
			// The value is written to disk at once, with SaveMono under Mono and the standard Save
			// otherwise.
			set {
				Settings.Default.xcalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono) {
					Settings.Default.SaveMono();
				} else {
					Settings.Default.Save();
				}
			}
		}

		public int YOffset {
			get {
				return Settings.Default.ycalibrationoffset;
			}
			set {
				Settings.Default.ycalibrationoffset = value;
				if (MonoSupport.IsRunningOnMono) {
					Settings.Default.SaveMono();
				} else {
					Settings.Default.Save();
				}
			}
		}

		/// <summary>
		/// The search type is translated through ColumnNameMap, for example the ProductName label
		/// becomes "Product Name". An unknown type is handled the same way as having no database:
		/// the NoDatabase status is shown and null is returned.
		/// </summary>
		public string[] SearchDatabase(string srchStr, string srchType) {
			string[] ret = null;
			if (DatabaseLoaded && ColumnNameMap.ContainsKey(srchType)) {
				ret = m_Form.SearchDatabase(srchStr, ColumnNameMap[srchType]);
				// The search changes the visible record set, so the count and position shown in
				// the status are refreshed.
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			}else {
				setStatus(ErrorMessages.NoDatabase);
			}
			return ret;
		}

		public void ClearSearchResults() {
			if (DatabaseLoaded) {
				m_Form.ClearSearch();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
		}

		public void GoToFirstRecord() {
			if (DatabaseLoaded) {
				m_Form.GoToFirstRecord();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
		}

		public void GoToPreviousRecord() {
			if (DatabaseLoaded) {
				m_Form.GoToPreviousRecord();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
		}

		public void GoToNextRecord() {
			if (DatabaseLoaded) {
				m_Form.GoToNextRecord();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
		}

		public void GoToLastRecord() {
			if (DatabaseLoaded) {
				m_Form.GoToLastRecord();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
		}

		public bool DeleteRecord() {
			if (DatabaseLoaded) {
				bool r = m_Form.DeleteRecord();
				setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
				return r;
			} else {
				setStatus(ErrorMessages.NoDatabase);
			}
			return false;
		}

		/// <summary>
		/// Unlike the navigation calls, this does not refresh the record count.
		/// </summary>
		public bool SaveRecord() {
			if (DatabaseLoaded) {
				return m_Form.Save();
			}
			setStatus(ErrorMessages.NoDatabase);
			return false;
		}

		public bool SaveRecordAs() {
			return m_Form.SaveAs();
		}

		public bool SetMode(DisplayMode dm) {
			if (DatabaseLoaded) {
				return m_Form.SetDisplayMode(dm);
			}
			setStatus(ErrorMessages.NoDatabase);
			return false;
		}

		public void ShowImages() {
			throw new NotImplementedException();
		}

		public void HideImages() {
			throw new NotImplementedException();
		}

		/// <summary>
		/// Returns true only if the user answers Yes and the progress dialog then closes with OK;
		/// answering No returns false without creating anything.
		/// </summary>
		private bool PromptCreateDatabase(string text, string caption, string file) {

			if (MessageBox.Show(text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
				frmProgressBar dlgProgress = new frmProgressBar();
				dlgProgress.Text = Core.Localizable.CreatingDatabaseTitle;
				dlgProgress.Caption = Core.Localizable.CreatingDatabaseMessage;
				// Creation runs inside the dialog's WorkerThread handler, so the marquee keeps
				// moving while the file is built, and no cancel button is offered.
				dlgProgress.WorkerThread += (sender, e) => SqliteGhsDatabase.CreateGhsDatabase(file);
				dlgProgress.ProgressStyle = ProgressBarStyle.Marquee;
				dlgProgress.ShowCancel = false;
				return dlgProgress.ShowDialog() == DialogResult.OK;
			}
			return false;
		}

		/// <summary>
		/// Input that parses as a connection string selects the PostgreSQL backend, and anything
		/// else is treated as a file path. The string itself is not passed in here; SetDatabaseFile
		/// assigns it to DatabasePath afterwards.
		/// </summary>
		private IGhsDatabase SetupIGhsDatabase(string file) {
			IGhsDatabase db;
			try {
				//Will throw ArgumentException if file is not a .NET connection string
				var connStrBuilder = new DbConnectionStringBuilder(true) {
					ConnectionString = file
				};
				db = GhsDatabase.GetDatabase(GhsDatabaseType.PostgreSql);
			}catch (ArgumentException) {
				//Not a .NET connection string, treat as filename
				db = GhsDatabase.GetDatabase(file);
			}
			return db;
		}

		/// <summary>
		/// Returns true only if a database is obtained and its schema verifies. In that case the
		/// path is saved, the form is reset, the history is updated and the previous database is
		/// disposed. On failure an error box is shown.
		/// </summary>
		public bool SetDatabaseFile(string file) {
			bool ret = true;
			IGhsDatabase newDb = SetupIGhsDatabase(file);

			// The user's answer to the prompt is not checked; setup is simply tried again.
			if (newDb == null) {
				//File doesn't exist
				PromptCreateDatabase(string.Format(CultureInfo.CurrentCulture, ErrorMessages.FmtCreateDb, file), Core.Localizable.DatabaseNotFoundError, file);
				//File will not be created until there is a database call, so assume creation was OK
				newDb = SetupIGhsDatabase(file);
			}

			if (newDb != null) {
				// The connection string or file path is assigned before VerifySchema, because
				// verification runs against it.
				newDb.DatabasePath = file;
				if (newDb.VerifySchema()) {
					// The competent authority is looked up under the fixed key "OSHA".
					newDb.CompetentAuthority = newDb.GetCompetentAuthority("OSHA");
					//Only save the database settings after we've verified it is of the right format
					Properties.Settings.Default.dbPath = file;
					if (MonoSupport.IsRunningOnMono) {
						Properties.Settings.Default.SaveMono();
					}else {
						Properties.Settings.Default.Save();
					}

					if (m_Form != null) {
						// The form first gets the new database, then reloads its languages and
						// products, and only then moves to the first record so that the record
						// count reflects the new data.
						m_Form.SetDatabase(newDb);
						m_Form.ResetGhsLanguages();
						m_Form.ResetGhsProducts();
						m_Form.GoToFirstRecord();
						if (!m_Form.Enabled) {
							m_Form.Enabled = true;
						}
						setRecordCount(m_Form.RecordTotal, m_Form.RecordIndex);
					}
					UpdateDatabaseHistory(newDb.DatabasePath);
				}else{
					MessageBox.Show(ErrorMessages.FailedSchema, ErrorMessages.FailedChangeCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
					ret = false;
				}
			}else{
				MessageBox.Show(ErrorMessages.FailedFile, ErrorMessages.FailedChangeCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
				ret = false;
			}
			
			// The old database is disposed only after the new one has passed verification. A
			// failed switch leaves m_GhsDatabase unchanged, yet DatabaseLoaded still becomes
			// false, so the guarded calls report NoDatabase.
			if (ret) {
				//Release previous database connection
				if (m_GhsDatabase != null) {
					m_GhsDatabase.Dispose();
				}
				m_GhsDatabase = newDb;
			}
			DatabaseLoaded = ret;
			return ret;
		}

		/// <summary>
		/// Moves dbPath to the front so the most recent path comes first and no path appears twice.
		/// With [A,B,C], opening C removes it from index 2 and gives [C,A,B]. Opening A changes
		/// nothing, and a new path D gives [D,A,B,C].
		/// </summary>
		private void UpdateDatabaseHistory(string dbPath) {
			if (Settings.Default.databaseHistory == null) {
				//Workaround for mono bug
				Settings.Default.databaseHistory = new DatabasePathCollection();
				Settings.Default.databaseHistory.Add(dbPath);
			}else if ((Settings.Default.databaseHistory.IndexOf(dbPath) != 0)) {
				int index = Settings.Default.databaseHistory.IndexOf(dbPath);
				//Don't remove if it doesn't exist
				if (index != -1) {
					Settings.Default.databaseHistory.Remove(dbPath);
				}
				Settings.Default.databaseHistory.Insert(0, dbPath);
			}

			if (MonoSupport.IsRunningOnMono) {
				Properties.Settings.Default.SaveMono();
			}else {
				Properties.Settings.Default.Save();
			}
		}

		public bool Delete() {
			throw new NotImplementedException();
		}

		public bool Copy() {
			throw new NotImplementedException();
		}

		public bool Paste() {
			throw new NotImplementedException();
		}

		public bool Cut() {
			throw new NotImplementedException();
		}

		public bool Undo() {
			throw new NotImplementedException();
		}

		public bool Redo() {
			throw new NotImplementedException();
		}

		#region Settings

		public string DefaultFont {
			get {
				return Settings.Default.defaultFont;
			}
			set {
				Settings.Default.defaultFont = value;
				if (MonoSupport.IsRunningOnMono) {
					Settings.Default.SaveMono();
				}else {
					Settings.Default.Save();
				}
				// The font is pushed to the form after it has been saved.
				m_Form.SetFont(value);
			}
		}

		/// <summary>
		/// An empty or null dbPath falls back to chemicals.db under DuraSuiteDataPath. The setter
		/// goes through SetDatabaseFile, like the constructor does.
		/// </summary>
		public string DatabaseFile {
			get {
				if (!string.IsNullOrEmpty(Settings.Default.dbPath)) {
					return Settings.Default.dbPath;
				}else {
					return Path.Combine(PathSupport.DuraSuiteDataPath, "chemicals.db");
				}
			}
			set {
				DatabaseLoaded = SetDatabaseFile(value);
			}
		}

		public virtual string[] DatabaseHistory {
			get {
				// No history until the first database opens.
				if (Settings.Default.databaseHistory == null) {
					return new string[0];
				}
				// The list is copied into a new array, so callers cannot change the stored
				// history.
				string[] retVal = new string[Settings.Default.databaseHistory.Count];
				Settings.Default.databaseHistory.CopyTo(retVal, 0);
				return retVal;
			}
		}

		public string ModuleName {
			get {
				return m_ModuleName;
			}
		}

		public Image ModuleIcon {
			get {
				return m_ModuleIcon;
			}
		}

		public string RecordName {
			get {
				return m_Form.RecordName;
			}
		}

		public Form MainForm {
			get {
				return m_Form;
			}
		}

		public bool DisplaySymbols {
			get {
				throw new NotImplementedException();
			}
		}

		/// <summary>
		/// The map is built once. Its keys are labels from Core.Localizable and its values are
		/// fixed column names, and the keys are returned to be offered as search types.
		/// </summary>
		public string[] SearchTypes {
			get {
				if (ColumnNameMap == null) {
					ColumnNameMap = new Dictionary<string, string>();
					ColumnNameMap[Core.Localizable.ProductName] = "Product Name";
					ColumnNameMap[Core.Localizable.UnNumber] = "UN Number";
					ColumnNameMap[Core.Localizable.CasNumber] = "CAS Number";
					ColumnNameMap[Core.Localizable.EcNumber] = "EC Number";
				}
				string[] ret = new string[ColumnNameMap.Count];
				ColumnNameMap.Keys.CopyTo(ret, 0);
				return ret;
			}
		}

		public bool HasImages {
			get {
				return false;
			}
		}

		public int RecordNumber {
			get {
				// RecordIndex is zero-based and RecordNumber is one-based, so index 0 is reported
				// as record 1.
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

		#endregion Settings

		/// <summary>
		/// A new table is built on every call. A false entry marks a feature this module does not
		/// offer to the host.
		/// </summary>
		public Hashtable GetFunctionalityList() {
			return new Hashtable() {
				{"Print", true},
				{"QuickPrint", true},
				{"PrintAll", true},
				{"PrintSelection", true},
				{"PrintCustom", true},
				{"PrintDieCutSheet", true},
				{"PrintPreview", true},
				{"Close", true},
				{"OpenRecord", false},
				{"SearchDatabase", true},
				{"ClearSearchResults", true},
				{"GoToFirstRecord", true},
				{"GoToPreviousRecord", true},
				{"GoToNextRecord", true},
				{"GoToLastRecord", true},
				{"DeleteRecord", true},
				{"SaveRecord", true},
				{"SaveRecordAs", false},  	//NO saveas functionality for this module
				{"SetNewMode", true},
				{"SetEditMode", true},
				{"ShowImages", false},
				{"HideImages", false},
				{"SetDatabaseFile", true},
				{"DefaultFont", true},
				{"DatabaseFile", true},
				{"ModuleName", true },
				{"RecordName", true },
				{"Delete", false},
				{"Cut", false},
				{"Copy", false},
				{"Paste", false},
				{"Undo", false},
				{"Redo", false},
				{"PrintSign", false},
				{"PageSetup", false},
				{"XOffset", true},
				{"YOffset", true},
				{"FullColorPrint", true}
			};
		}

		/// <summary>
		/// Set by the constructor, by SetDatabaseFile and by the DatabaseFile setter. It guards the
		/// search, navigation, delete, save and mode calls.
		/// </summary>
		internal bool DatabaseLoaded { get; set; }
		internal IGhsDatabase IGhsDatabase { get { return m_GhsDatabase; } }
		public void SetStatusText(string status) {
			setStatus(status);
		}

		public void PrintDie(DataRecord record, Graphics g) {
			m_Form.PrintDie(record, g);
		}

		public virtual Size DieSize {
			get {
				return m_Form.DieSize;
			}
		}

		public virtual RecordCollection Records {
			get {
				return m_Form.Records;
			}
		}

		public string RecordNameMember { get { return "Name"; } }
		
		/// <summary>
		/// Each read creates a new settings control bound to the current form.
		/// </summary>
		public System.Windows.Forms.Control ModuleSettingsTab {
			get {
				return new ModuleSettings(m_Form);
			}
		}

		/// <summary>
		/// Inside this class this property hides System.Windows.Forms.MessageBox, so every
		/// MessageBox.Show call goes through a proxy created on first use.
		/// </summary>
		protected MessageBoxProxy MessageBox {
			get {
				if (m_MessageBoxProxy == null) {
					m_MessageBoxProxy = new MessageBoxProxy();
				}
				return m_MessageBoxProxy;
			}
		}
	}
}
