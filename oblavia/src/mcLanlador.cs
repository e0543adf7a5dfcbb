using System;
using System.CodeDom;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using DBManager;
using oblavia.Properties;

namespace oblavia
{
    /// <summary>
    /// This is the Main Control class for an Arc Flash Label style
    /// printing module
    /// </summary>
    public abstract partial class mcLanlador : MainControlBase, ImcLanlador, IMainControl, IPrintDieCutSheets
    {
        // GUI Form reference
        public static frmLanlador m_Form;
        public iLanladorDatabaseManager m_LanladorDataManager;
        protected string m_DBPath = "";

        //Database Objects
        protected DataTable m_EquipmentIds;
        protected bool m_AccessEasyPower;
        protected int m_RecordCount;

        //Other data holders
        protected Hashtable m_HTProjectSearch = new Hashtable();
        protected Hashtable m_HTLabelSelection = new Hashtable();
        protected Hashtable m_HTStringTable = new Hashtable();
        protected internal List<string> m_DefaultLangs = new List<string>();
        protected Thread m_IndexThread;

        // Record Tracking
        protected int m_RecordNumber;
        private bool m_DisplaySymbols;
        private bool m_Saved;
        private string m_ModName;
        protected Image m_ModuleIcon;
        private string m_ProjectFilter;
        private string m_Filter;

        private List<string> PPECategory1 = new List<string>();
        private List<string> PPECategory2 = new List<string>();
        private List<string> PPECategory3_4 = new List<string>();
        private MessageBoxProxy m_MessageBoxProxy;

        /// <summary>
        /// Default constructor, initilize GUI form and variables
        /// </summary>
        public mcLanlador()
        {
            Assembly thisAssembly = Assembly.GetExecutingAssembly();
            m_ModuleIcon =
                Image.FromStream(thisAssembly.GetManifestResourceStream(typeof (mcLanlador), "Resources.arc-flash-label-icon-64x64.png"));
            m_DefaultLangs.Add("English");
            m_DefaultLangs.Add("Spanish (Mexico)");
            m_DefaultLangs.Add("French (Canada)");
            m_Saved = false;
            m_DBPath = DatabaseFile;
        
            string thisAssemblyName = Assembly.GetCallingAssembly().GetName().FullName;
            // The name is in the module's own resources, under the module's namespace.
            var rm = new ResourceManager(GetType().Namespace + ".Properties.Resources", GetType().Assembly);
            try
            {
                m_ModName = rm.GetString("modulename");
            }
            catch
            {
                m_ModName = Assembly.GetCallingAssembly().GetName().Name;
            }
            openConnection(m_DBPath);
            m_LanladorDataManager.CreateCategories();
        }

        // Connection wrappers, we actually use these
        protected internal virtual String getDbPath()
        {
            return null;
        }

        protected internal virtual void setDbPath(String pth)
        {
        }

        private void InsertPPE( lanlador lanladorRecord )
        {
            m_LanladorDataManager.InsertPPE( lanladorRecord );
        }

        /// <summary>
        /// The label size in hundredths of an inch; die-cut sheets are matched against it.
        /// </summary>
        public abstract Size DieSize { get; }

        /// <summary>
        /// The databases opened before, most recent first, as the module's settings keep them.
        /// </summary>
        protected abstract DatabasePathCollection DatabaseHistoryInternal { get; set; }

        /// <summary>
        /// The module's settings, saved whenever the database history changes.
        /// </summary>
        protected abstract System.Configuration.ApplicationSettingsBase ModuleSettings { get; }

        /// <summary>
        /// DatabaseHistory Interface method
        /// </summary>
        public virtual string[] DatabaseHistory
        {
            get
            {
                if (DatabaseHistoryInternal == null) return null;
                var items = new string[DatabaseHistoryInternal.Count];
                DatabaseHistoryInternal.CopyTo(items, 0);
                return items;
            }
        }

        protected internal virtual void UpdateDatabaseHistory(string dbPath)
        {
            if (DatabaseHistoryInternal == null)
            {
                DatabaseHistoryInternal = new DatabasePathCollection();
                DatabaseHistoryInternal.Add(dbPath);
            }
            else
            {
                // This keeps the most recently used path at index 0 without duplicates. A path
                // already at the front is left alone, and one found further down is moved to the
                // front.
                int index = DatabaseHistoryInternal.IndexOf(dbPath);
                if (index != 0)
                {
                    if (index != -1)
                    {
                        DatabaseHistoryInternal.Remove(dbPath);
                    }
                    DatabaseHistoryInternal.Insert(0, dbPath);
                }
            }

            // Settings are saved through a separate call on Mono.
            if (MonoSupport.IsRunningOnMono)
            {
                ModuleSettings.SaveMono();
            }
            else
            {
                ModuleSettings.Save();
            }
        }

        /// <summary>
        /// This method changes the database. This is called when the user
        /// wants to open a different database in this module.
        /// </summary>
        /// <param name="file">The path to the new database</param>
        /// <returns>Boolean indicating success</returns>
        public bool SetDatabaseFile(String file)
        {
            // The old path is captured before switching, so the catch block can roll back to it if
            // loading categories, refreshing or reading the first record fails.
            String oldPath = getDbPath();
            try
            {
                setDbPath(file);
                m_LanladorDataManager.CreateCategories();
                m_Form.setMode(DisplayMode.Display);
                m_Form.RefreshForm();
                getRecord("First");
            }
            catch
            {
                //Change the database path back to the old one
                //if something failed with the new database
                setDbPath(oldPath);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Deletes the the record sent in. In this case, the
        /// record is an Arc Flash Label
        /// </summary>
        /// <returns>Boolean indicating success</returns>
        public bool DeleteRecord()
        {
            var success = false;
            DialogResult response =
                MessageBox.Show(
                    string.Format(CultureInfo.CurrentCulture, Localizable.DeleteRecordConfirmFormatted, RecordName),
                    ModuleName, MessageBoxButtons.YesNo);
            if (response == DialogResult.Yes)
            {
                success = deleteRecord(m_Form.EquipmentID);
                if (success)
                {
                    // The row is removed only from the current view at the displayed position, so
                    // the in-memory list stays in step with the database without re-indexing.
                    m_EquipmentIds.DefaultView.Delete(m_RecordNumber);
                }
                m_Form.setProjectNames(Projects);

                // When the deleted row was the last one in the view, the same index is now past
                // the end, so the previous record is shown instead.
                if (!getRecord(m_RecordNumber))
                {
                    getRecord("Prev");
                }
            }
            return success;
        }

        /// <summary>
        /// Method used to save the current arc flash label
        /// that is displayed on the form.
        /// </summary>
        /// <returns>Boolean indicating success</returns>
        public bool SaveRecord()
        {
            // m_Saved guards against writing the same edit twice. SetMode clears it whenever a
            // non-Display mode is entered.
            if (m_Saved)
            {
                return true;
            }
            bool success = false;
            //Always check what mode to see how to 
            //save the current work
            if (m_Form.currentMode == DisplayMode.Edit)
            {
                //A changed equipment ID renames the record being edited,
                //which is found by its old ID
                if (m_Form.EquipmentID == String.Empty)
                {
                    success = saveRecord(null, m_Form.getLabel());
                }
                else
                {
                    success = saveRecord(m_Form.EquipmentID, m_Form.getLabel());
                }
            }
            else if (m_Form.currentMode == DisplayMode.New)
            {
                //Brand new value
                success = saveRecord(null, m_Form.getLabel());
            }
            m_Saved = success;
            return success;
        }

        /// <summary>
        /// NOT USED
        /// </summary>
        /// <returns></returns>
        public bool SaveRecordAs()
        {
            return false;
        }

        /// <summary>
        /// NOT USED
        /// </summary>
        /// <returns></returns>
        public virtual bool OpenRecord()
        {
            return false;
        }

        /// <summary>
        /// Sets the mode of operation of the main form.
        /// </summary>
        /// <param name="dm">An enumerated type specifying the mode</param>
        /// <returns>Boolean indicating success</returns>
        public bool SetMode(DisplayMode dm)
        {
            DialogResult response = DialogResult.Yes;
            bool saveSuccess = true;
            // We need to save
            if (!m_Saved && m_Form.CurrentMode != DisplayMode.Display)
            {
                response = MessageBox.Show(Localizable.SaveChangesPrompt, ModuleName, MessageBoxButtons.YesNoCancel);
                if (response == DialogResult.Yes)
                {
                    saveSuccess = SaveRecord();
                }
            }
            if (saveSuccess && response != DialogResult.Cancel)
            {
                // Leaving an edit for Display reloads the current record, so the form drops any
                // unsaved field values. The form's project filter first follows the label (the saved
                // one after a save), so the reload reads the record in the view it shows.
                bool reload = dm == DisplayMode.Display && m_Form.CurrentMode != DisplayMode.Display;
                if (dm != DisplayMode.Display)
                {
                    m_Saved = false;
                }
                m_Form.setMode(dm);
                if (reload)
                {
                    getRecord(m_RecordNumber);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Method accessed by the other application to search the database
        /// for a specific value.
        /// </summary>
        /// <param name="srchStr">The string to search for</param>
        /// <param name="type">The 'kind' of search. This method is called to
        /// search for an Equipment ID or a project name</param>
        /// <returns></returns>
        public string[] SearchDatabase(string srchStr, string type)
        {
            // Both searches filter m_EquipmentIds, so they wait for the index thread as getRecord
            // does.
            while (m_IndexThread.IsAlive)
            {
                Thread.Sleep(10);
            }
            // The position is reset because a new filter invalidates the old index into the view.
            m_RecordNumber = 0;
            if (type == Localizable.LanladorSearchEquipmentId)
                return SearchByName(srchStr);
            if (type == Localizable.LanladorSearchProject)
                return SearchByProject(srchStr);
            return null;
        }

        /// <summary>
        /// This method searches the database for using the like keyword.
        /// This method filters out records by project.
        /// </summary>
        /// <param name="srchStr">The string being searched for</param>
        public void SearchProject(string srchStr)
        {
            var ql = lanlador.getBlank();
            var position = 0;
            //Filter out records by project name
            m_ProjectFilter = string.Format(CultureInfo.InvariantCulture, "project LIKE '{0}'",
                                            MonoSupport.IsRunningOnMono
                                                ? MonoSupport.EscapeCharsForRowFilter(srchStr)
                                                : srchStr.Replace("'", "''"));

            // The equipment-ID filter and the project filter are combined with AND, so that
            // neither search discards the other.
            if (!String.IsNullOrEmpty(m_Filter))
            {
                m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "{0} AND {1}", m_Filter,
                                                                      m_ProjectFilter);
            }
            else
            {
                m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "{0}", m_ProjectFilter);
            }
            m_RecordNumber = 0;
            //Find the position of the record currently being displayed
            if (m_EquipmentIds.DefaultView.Count != 0)
            {
                foreach (DataRowView drv in m_EquipmentIds.DefaultView)
                {
                    // The view stays on the record that was already displayed if it survives the
                    // filter. Otherwise it falls back to position 0.
                    if (m_Form.CurrentLabel.EquipmentID == drv[m_LanladorDataManager.equipmentid].ToString())
                    {
                        m_RecordNumber = position;
                        break;
                    }
                    position++;
                }
            }
            //Set the record count
            setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);

            //Display the record
            if (m_EquipmentIds.DefaultView.Count != 0)
            {
                Hashtable fuseRecord = m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment,m_LanladorDataManager.equipmentid,
                                                                         "like", m_EquipmentIds.DefaultView[m_RecordNumber][m_LanladorDataManager.equipmentid] + "%");
                if (fuseRecord != null)
                {
                    fillLabelData(ql, fuseRecord);
                    m_Form.setRecord(ql);
                    setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
                }
            }
            else
            {
                m_Form.setRecord(null);
                setRecordCount(0, 0);
            }
        }

        /// <summary>
        /// Wrapper for a method called by the main form
        /// </summary>
        public void ClearSearchResults()
        {
            // When a project search is active, clearing the name search goes through SearchByName
            // with an empty string. That sets a match-all filter still combined with the project
            // filter, instead of removing the filter.
            if (m_HTProjectSearch.Count != 0)
            {
                SearchByName("");
                return;
            }
            m_Filter = string.Empty;
            // RowFilter and Sort changes are made under this lock, the same lock used by the other
            // filter updates on this view.
            lock (this)
            {
                if (!string.IsNullOrEmpty(m_ProjectFilter))
                {
                    m_EquipmentIds.DefaultView.RowFilter = m_ProjectFilter;
                }
                else
                {
                    m_EquipmentIds.DefaultView.RowFilter = String.Empty;
                }
                // The sort column is also the key that DefaultView.Find uses in the search
                // methods.
                m_EquipmentIds.DefaultView.Sort = "equipmentid ASC";
            }
            m_RecordNumber = 0;
            setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
            getRecord(m_RecordNumber);
        }

        /// <summary>
        /// Wrapper for a method called by the main form
        /// </summary>
        public void ClearProjectSearchResults()
        {
            m_ProjectFilter = string.Empty;
            m_HTProjectSearch.Clear();
            if (!String.IsNullOrEmpty(m_Filter))
            {
                m_EquipmentIds.DefaultView.RowFilter = m_Filter;
            }
            else
            {
                m_EquipmentIds.DefaultView.RowFilter = String.Empty;
            }
            m_RecordNumber = 0;
            setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
            getRecord(m_RecordNumber);
        }

        /// <summary>
        /// Closes the connection to the database and shuts down the
        /// main form.
        /// </summary>
        /// <returns>Boolean indicating success</returns>
        public bool Close()
        {
            m_Form.Close();
            // Closing can be cancelled by the form, for example by an unsaved-changes prompt.
            // Resources are released only when the form really was disposed.
            if (m_Form.IsDisposed)
            {
                //Close the connections
                m_LanladorDataManager.Disconnect();

                //Release resources
                m_EquipmentIds.Dispose();
                m_HTLabelSelection.Clear();
                m_HTProjectSearch.Clear();
                m_HTStringTable.Clear();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Helper method to get the first record
        /// </summary>
        public void GoToFirstRecord()
        {
            getRecord("First");
        }

        /// <summary>
        /// Helper method to get the previous record
        /// </summary>
        public void GoToPreviousRecord()
        {
            getRecord("Prev");
        }

        /// <summary>
        /// Helper method to get the next record
        /// </summary>
        public void GoToNextRecord()
        {
            getRecord("Next");
        }

        /// <summary>
        /// Helper method to get the last record
        /// </summary>
        public void GoToLastRecord()
        {
            getRecord("Last");
        }

        /// <summary>
        /// This module does not implement this method
        /// </summary>
        public void ShowImages()
        {
            //Not implemented
        }

        /// <summary>
        /// This module does not implement this method
        /// </summary>
        public void HideImages()
        {
            //Not implemented
        }

        /// <summary>
        /// Calls the method in the main form that
        /// calls the method to print the current fuse
        /// when the print dialog is loaded.
        /// </summary>
        public void Print()
        {
            m_Form.Print();
        }

        /// <summary>
        /// Calls the method in the main form
        /// </summary>
        public void QuickPrint()
        {
            m_Form.QuickPrint();
        }

        /// <summary>
        /// Calls the method in the main form
        /// </summary>
        public void PrintPreview()
        {
            m_Form.PrintPreview();
        }

        /// <summary>
        /// Print every label in the database
        /// </summary>
        public void PrintAll()
        {
            // The count and the loop both use the whole table, not the filtered view, so this
            // prints every record regardless of any active search.
            var row_count = m_EquipmentIds.Rows.Count;
            if (MessageBox.Show(
                    string.Format(CultureInfo.CurrentCulture, Localizable.PrintAllFormatted, row_count),
                    ModuleName,
                    MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                foreach (DataRow dr in m_EquipmentIds.Rows)
                {
                    m_Form.Print(getLabel(dr[m_LanladorDataManager.equipmentid] as string));
                }
            }
        }

        /// <summary>
        /// Print out certain labels in the database
        /// </summary>
        public void PrintCustom()
        {
            var pkg = new frmPickBox(m_EquipmentIds, m_HTLabelSelection, m_LanladorDataManager.equipmentid, Localizable.LanladorSelectLabelsToPrint);
            if (pkg.ShowDialog() == DialogResult.OK)
            {
                var ids = pkg.SelectedStrings;
                if (ids != null)
                {
                    //Print all selected labels
                    foreach (string id in ids)
                    {
                        m_Form.Print(getLabel(id));
                    }
                }
                else
                {
                    setStatus(Localizable.PrintNoLabelError);
                }
            }
            // The pick box is disposed on every path, whether or not the user confirmed.
            pkg.Dispose();
        }

        /// <summary>
        /// Print the records that have been searched for
        /// </summary>
        public void PrintSelection()
        {
            // An empty filtered view falls back to printing everything rather than printing
            // nothing.
            if (m_EquipmentIds.DefaultView.Count != 0)
            {
                foreach (DataRowView drv in m_EquipmentIds.DefaultView)
                {
                    m_Form.Print(getLabel(drv[m_LanladorDataManager.equipmentid] as string));
                }
            }
            else
            {
                //print all instead
                PrintAll();
            }
        }

        /// <summary>
        /// Get or set the default font
        /// </summary>
        public string DefaultFont
        {
            get { return getDefaultFont(); }
            set { setDefaultFont(value); }
        }

        /// <summary>
        /// Collects the project names
        /// </summary>
        public string[] Projects
        {
            get { return getProjectNames(); }
        }

        /// <summary>
        /// Collects the language names in the database
        /// </summary>
        public string[] Languages
        {
            get { return getLanguageNames(); }
        }

        /// <summary>
        /// A very strange property
        /// </summary>
        public bool HasDB
        {
            get { return true; }
        }

        /// <summary>
        /// Gets/Sets the database file to open
        /// </summary>
        public String DatabaseFile
        {
            get
            {
                var path = getDbPath();
                // When no path has been set, the default is lanlador.db in the application data folder,
                // which the extension switch opens with Sqlite.
                return String.IsNullOrEmpty(path)
                           ? Path.Combine(PathSupport.DuraSuiteDataPath, "lanlador.db")
                           : path;
            }
            set { setDbPath(value); }
        }

        /// <summary>
        /// Gets the default languages
        /// </summary>
        public List<string> DefaultLanguages
        {
            get { return m_DefaultLangs; }
            set { m_DefaultLangs = value; }
        }

        /// <summary>
        /// Gets the label name that is currently displayed on the form.
        /// </summary>
        public string RecordName
        {
            get { return m_Form.CurrentLabel.EquipmentID; }
        }

        /// <summary>
        /// Determines whether images are supported in this module
        /// </summary>
        public bool DisplaySymbols
        {
            get { return m_DisplaySymbols; }
        }

        /// <summary>
        /// An array of valid search types for this module
        /// </summary>
        public string[] SearchTypes
        {
            get { return new[] {Localizable.LanladorSearchEquipmentId}; }
        }

        /// <summary>
        /// Gets a reference to the main form
        /// </summary>
        public Form MainForm
        {
            get { return m_Form; }
        }

        /// <summary>
        /// Gets or sets the module name
        /// </summary>
        public string ModuleName
        {
            get { return m_ModName; }
            set { m_ModName = value; }
        }

        /// <summary>
        /// Gets the image representing this icon
        /// </summary>
        public Image ModuleIcon
        {
            get { return m_ModuleIcon; }
        }

        /// <summary>
        /// Gets or sets whether images in this module are supported
        /// </summary>
        public bool HasImages
        {
            get { return m_DisplaySymbols; }
            set { m_DisplaySymbols = value; }
        }

        /// <summary>
        /// This module does not have a translator implemented
        /// </summary>
        public Hashtable StringTable
        {
            get { return m_HTStringTable; }
        }

        /// <summary>
        /// Gets the number of records in the database
        /// </summary>
        public int RecordTotal
        {
            get
            {
                // While the index thread is still running, the row count taken by startConnection
                // is reported, because the table may still be incomplete. Once the thread has
                // finished, the in-memory row count is used instead.
                return m_IndexThread.ThreadState == ThreadState.Running || m_EquipmentIds == null
                           ? m_RecordCount
                           : m_EquipmentIds.Rows.Count;
            }
        }

        /// <summary>
        /// Gets the current record number
        /// </summary>
        public int RecordNumber
        {
            get
            {
                // This converts to a 1-based number for display. With 5 records and m_RecordNumber
                // 2, it returns 3. With no records it returns 0 rather than 1.
                return RecordTotal > 0
                           ? m_RecordNumber + 1
                           : 0;
            }
        }

        protected internal void closeConnection()
        {
            m_LanladorDataManager.Disconnect();
        }

        protected internal void openConnection(String db)
        {
            var bCancel = false;
            var isODBCDSN = false;
            String databasePath = "";
            String connectionString = "";
            //Need to first determine if the db string passed in is an ODBC string or file path
            try
            {
                // A DbConnectionStringBuilder in ODBC mode throws ArgumentException when the text
                // does not parse as a key/value connection string. That exception is how a plain
                // file path is told apart from an ODBC connection string.
                var odbcConnectionStringBuilder = new DbConnectionStringBuilder(true);
                odbcConnectionStringBuilder.ConnectionString = db;
                isODBCDSN = true;
            }
            catch (ArgumentException)
            {
                isODBCDSN = false;
            }
            if (isODBCDSN)
            {
                connectionString = db;
            }
            else
            {
                //Check the database path for a valid file
                var validFile = false;
                // This loop repeats until an existing file is chosen or the user declines. On the
                // first pass databasePath is still empty, so the middle branch only matters after
                // a later pass has filled it.
                do
                {
                    if (File.Exists(db))
                    {
                        databasePath = db;
                        validFile = true;
                    }
                    else if (File.Exists(databasePath))
                    {
                        setDbPath(databasePath);
                        validFile = true;
                    }
                    else
                    {
                        if (MessageBox.Show(Localizable.LanladorDatabaseNotFoundError, Localizable.DatabaseError,
                                            MessageBoxButtons.YesNo) == DialogResult.Yes)
                        {
                            var dlg2 = new OpenFileDialog {InitialDirectory = Application.StartupPath};
                            if (dlg2.ShowDialog() == DialogResult.OK)
                            {
                                db = dlg2.FileName;
                                databasePath = dlg2.FileName;
                                setDbPath(dlg2.FileName);
                                validFile = true;
                            }
                            else
                            {
                                bCancel = true;
                            }
                        }
                        else
                        {
                            bCancel = true;
                        }
                    }
                } while (!validFile && !bCancel);
                if (!bCancel)
                    connectionString = Settings.Default.sdfConStr.Replace("dbPath", databasePath);
            }
            if (!bCancel)
            {
                if (m_LanladorDataManager != null)
                {
                    if (m_LanladorDataManager.IsConnected)
                        m_LanladorDataManager.Disconnect();
                }
                if (isODBCDSN)
                    m_LanladorDataManager = new LanladorDatabaseManager("Odbc", connectionString);
                else
                {
                    // The file extension alone picks the provider: .sdf uses SqlCe (not on Mono),
                    // .db uses Sqlite and .mdb uses Access. With any other extension, or .sdf on
                    // Mono, no new manager is assigned, so the connection check below runs against
                    // whatever manager already existed.
                    switch (Path.GetExtension(db))
                    {
                        case ".sdf":
                            m_AccessEasyPower = false;
                            if (!MonoSupport.IsRunningOnMono)
                            {
                                m_LanladorDataManager = new LanladorDatabaseManager("SqlCe", connectionString);
                            }
                            else
                                MessageBox.Show(Localizable.SqlCeUnsupportedOnLinuxError);
                            break;
                        case ".db":
                            m_AccessEasyPower = false;
                            m_LanladorDataManager = new LanladorDatabaseManager("Sqlite", connectionString);
                            break;
                        case ".mdb":
                            m_AccessEasyPower = true;
                            m_LanladorDataManager = new LanladorEasyDatabaseManager("MsAccess", connectionString);
                            break;
                        default:
                            m_AccessEasyPower = false;
                            MessageBox.Show(Localizable.DiscernDatabaseFromExtensionFailed);
                            break;
                    }
                }
                // startConnection reads the record count. If it fails, a DataException is thrown,
                // which lets SetDatabaseFile restore the previous path.
                if (!startConnection())
                {
                    MessageBox.Show(Localizable.InvalidDatabaseConnectionFailed, Localizable.DatabaseError,
                                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                    throw (new DataException());
                }

                // A fresh thread object is created here, so the Running and Stopped branches below
                // are never taken on this path and the final Start runs. Any failure while reading
                // languages or starting the index clears the stored path and disconnects, and the
                // exception goes on to the caller, so the path does not enter the history.
                m_IndexThread = new Thread(indexData);
                try
                {
                    getLanguageNames();
                    if (m_IndexThread.ThreadState == ThreadState.Running)
                    {
                        Thread t = new Thread(indexData);
                        t.Start();
                    }
                    else if (m_IndexThread.ThreadState == ThreadState.Stopped)
                    {
                        m_IndexThread = new Thread(indexData);
                        m_IndexThread.Start();
                    }
                    else
                    {
                        m_IndexThread.Start();
                    }
                }
                catch
                {
                    setDbPath(string.Empty);
                    m_LanladorDataManager.Disconnect();
                    throw;
                }
                // The history is updated only after a connection was attempted. When the user
                // cancelled the file prompt, this point is never reached.
                UpdateDatabaseHistory(db);
            }
        }

        protected internal void setFormStatus(string str)
        {
            setStatus(str);
        }

        protected internal void indexData()
        {
            m_LanladorDataManager.indexData(ref m_EquipmentIds);
        }

        /// <summary>
        /// Wrapper for a method in the application dialog
        /// </summary>
        /// <param name="a"></param>
        /// <param name="record"></param>
        protected internal virtual void fillLabelData(lanlador a, Hashtable record)
        {
            m_LanladorDataManager.fillLabelData(a, record);
        }

        private lanlador getLabel(string name)
        {
            // The blank label takes its layout from the label currently shown, so printed labels
            // share its size and orientation.
            var tmpLabel = lanlador.getBlank(m_Form.CurrentLabel);
            Hashtable ht = m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.equipmentid, "like", name);
            if (ht != null)
                fillLabelData(tmpLabel, ht);
            return tmpLabel;
        }

        private string[] getProjectNames()
        {
            return m_LanladorDataManager.getProjectNames();
        }

        private string[] getLanguageNames()
        {
            // Reading languages reconnects lazily when the manager has been disconnected.
            if (!m_LanladorDataManager.IsConnected)
                openConnection(getDbPath());
            return m_LanladorDataManager.getLanguageNames();
        }

        private bool saveRecord(string eqid, lanlador lbl)
        {
            if (lbl != null)
            {
                // An equipment ID is required, because every lookup, update and view position is
                // keyed on it.
                if (lbl.EquipmentID == string.Empty)
                {
                    MessageBox.Show(Localizable.LanladorMissingRequiredError, Localizable.RequiredFields, MessageBoxButtons.OK);
                    return false;
                }
                int success;
                string[] columns = null;
                object[] values = null;

                try
                {
                    if (eqid != null)
                    {
                        CreateInsertArrays(lbl, out columns, out values);
                        success = m_LanladorDataManager.ParameterizedQuery(QueryType.Update, eqid, lbl, columns, values);
                        // The in-memory view and the PPE record are updated only when exactly one
                        // row was affected.
                        if (success == 1)
                        {
                            // INSERT THE PPE RECORD IF IT EXISTS
                            m_LanladorDataManager.InsertPPE( lbl );

                            //Update the grid view in memory (generates less database queries)
                            //The row is held first: a new ID can take it out of a searched view.
                            DataRow row = m_EquipmentIds.DefaultView[m_RecordNumber].Row;
                            row[m_LanladorDataManager.equipmentid] = lbl.EquipmentID;
                            row[m_LanladorDataManager.project] = (lbl.Project);
                        }
                    }
                    else
                    {
                        CreateInsertArrays(lbl, out columns, out values);
                        success = m_LanladorDataManager.ParameterizedQuery(QueryType.Insert, eqid, lbl, columns, values);

                        if (success == 1)
                        {
                            // IF WE SUCCEED IN INSERTING THE NEW LANLADOR RECORD, INSERT THE PPE RECORD IF IT EXISTS
                            var lastInsertId = m_LanladorDataManager.GetLastIdentity;

                            m_LanladorDataManager.InsertPPE( lbl );

                            //Update the grid view in memory (generates less database queries)
                            m_EquipmentIds.Rows.Add(new object[] {lastInsertId, lbl.EquipmentID, lbl.Project});
                        }
                    }
                }
                catch (Exception)
                {
                    if (DialogResult.OK == MessageBox.Show(Localizable.OverwriteExistingRecordPrompt, Localizable.RecordConflict,
                                                           MessageBoxButtons.OKCancel))
                    {
                        if (lbl.EquipmentID != string.Empty)
                        {
                                CreateInsertArrays(lbl, out columns, out values);
                            success = m_LanladorDataManager.ParameterizedQuery(QueryType.Update, lbl.EquipmentID, lbl, columns,
                                                                          values);
                            if (success == 1)
                            {
                                // INSERT THE PPE RECORD IF IT EXISTS
                                m_LanladorDataManager.InsertPPE( lbl );

                                //Update the overwritten record's row in memory (generates less database queries);
                                //the row shown before keeps its own ID.
                                foreach (DataRow row in m_EquipmentIds.Rows)
                                    if (row[m_LanladorDataManager.equipmentid].ToString() == lbl.EquipmentID)
                                        row[m_LanladorDataManager.project] = (lbl.Project);
                            }
                        }
                        else
                        {
                            CreateInsertArrays(lbl, out columns, out values);
                            success = m_LanladorDataManager.ParameterizedQuery(QueryType.Update, lbl.BusName, lbl, columns, values);
                            if (success == 1)
                            {
                                // INSERT THE PPE RECORD IF IT EXISTS
                                m_LanladorDataManager.InsertPPE( lbl );

                                //Update the grid view in memory (generates less database queries)
                                m_EquipmentIds.DefaultView[m_RecordNumber][m_LanladorDataManager.equipmentid] = lbl.EquipmentID;
                                m_EquipmentIds.DefaultView[m_RecordNumber][m_LanladorDataManager.project] = (lbl.Project);
                            }
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                //Update the project list
                m_Form.setProjectNames(Projects);

                // UPDATE THE FORM WITH THE LANLADOR RECORD, also when the project filter hides it, so
                // that the filter can follow it. the PPE record would not have been affected by the
                // insert or update at this point
                m_Form.setRecord(lbl);
                //Set the position of the current database to be viewed
                for (var i = 0; i < m_EquipmentIds.DefaultView.Count; i++)
                {
                    if (m_EquipmentIds.DefaultView[i][m_LanladorDataManager.equipmentid].ToString() == lbl.EquipmentID)
                    {
                        m_RecordNumber = i;
                        break;
                    }
                }
                return true;
            }
            return false;
        }

        public void CreateInsertArrays(lanlador a, out string[] columns, out object[] values)
        {
            var tempColumns = new List<string>();
            var tempValues = new List<object>();

            m_LanladorDataManager.CreateInsertArrays(a, ref tempColumns, ref tempValues);

            columns = tempColumns.ToArray();
            values = tempValues.ToArray();
        }

        private string[] SearchByProject(string srchStr)
        {
            // An empty search clears the filters and returns null instead of an empty array.
            if (srchStr == "")
            {
                ClearSearchResults();
                return null;
            }
            var ql = lanlador.getBlank();
            var stuffToReturn = new List<string>();

            // A leading asterisk switches from a prefix match to a contains match. Every asterisk
            // is removed and the text is lowercased. For example, "*Main" becomes LIKE '%main%'.
            if (!srchStr.StartsWith("*", StringComparison.Ordinal))
            {
                lock (this)
                {
                    m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "project LIKE '{0}%'",
                                                                         MonoSupport.IsRunningOnMono
                                                                             ? MonoSupport.EscapeCharsForRowFilter(srchStr)
                                                                             : srchStr.Replace("'", "''"));
                }
            }
            else
            {
                srchStr = srchStr.Replace("*", "").ToLowerInvariant();
                lock (this)
                {
                    m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "project LIKE '%{0}%'",
                                                                         MonoSupport.IsRunningOnMono
                                                                             ? MonoSupport.EscapeCharsForRowFilter(srchStr)
                                                                             : srchStr.Replace("'", "''"));
                }
            }
            var i = m_EquipmentIds.DefaultView.Count;
            if (m_EquipmentIds.DefaultView.Count != 0)
            {
                Hashtable fuseRecord =
                    m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.project, "equals", m_EquipmentIds.DefaultView[0][m_LanladorDataManager.project]);
                var pos = m_EquipmentIds.DefaultView.Find(m_Form.CurrentLabel.EquipmentID);
                if (fuseRecord != null)
                {
                    if (pos != -1)
                    {
                        m_RecordNumber = pos;
                    }
                    else
                    {
                        fillLabelData(ql, fuseRecord);
                        m_Form.setRecord(ql);
                    }
                    // Distinct project names from the filtered rows are collected in view order.
                    foreach (DataRowView drv in m_EquipmentIds.DefaultView)
                    {
                        if (!(stuffToReturn.Contains(drv[m_LanladorDataManager.project].ToString())))
                        {
                            stuffToReturn.Add(drv[m_LanladorDataManager.project].ToString());
                        }
                    }
                    setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
                }
            }
            // The position is that of the record shown, or 0 when the filter left none.
            m_RecordNumber = Math.Max(0, m_EquipmentIds.DefaultView.Find(m_Form.CurrentLabel.EquipmentID));
            setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
            return stuffToReturn.ToArray();
        }

        private string[] SearchByName(string srchStr)
        {
            var ql = lanlador.getBlank();
            var stuffToReturn = new List<string>();

            if (!srchStr.StartsWith("*", StringComparison.Ordinal))
            {
                m_Filter = string.Format(CultureInfo.InvariantCulture, m_LanladorDataManager.equipmentid + " LIKE '{0}%'",
                                         MonoSupport.IsRunningOnMono
                                             ? MonoSupport.EscapeCharsForRowFilter(srchStr)
                                             : srchStr.Replace("'", "''"));
            }
            else
            {
                srchStr = srchStr.Replace("*", "").ToLowerInvariant();
                m_Filter = string.Format(CultureInfo.InvariantCulture, m_LanladorDataManager.equipmentid + " LIKE '%{0}%'",
                                         MonoSupport.IsRunningOnMono
                                             ? MonoSupport.EscapeCharsForRowFilter(srchStr)
                                             : srchStr.Replace("'", "''"));
            }
            lock (this)
            {
                if (!String.IsNullOrEmpty(m_ProjectFilter))
                {
                    m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "{0} AND {1}", m_Filter,
                                                                         m_ProjectFilter);
                }
                else
                {
                    m_EquipmentIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "{0}", m_Filter);
                }
            }
            if (m_EquipmentIds.DefaultView.Count != 0)
            {
                Hashtable fuseRecord = m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.equipment_id, "equals",
                                                                         m_EquipmentIds.DefaultView[0][m_LanladorDataManager.equipment_id]);
                var pos = m_EquipmentIds.DefaultView.Find(m_Form.CurrentLabel.EquipmentID);
                if (fuseRecord != null)
                {
                    if (pos != -1)
                    {
                        m_RecordNumber = pos;
                    }
                    else
                    {
                        fillLabelData(ql, fuseRecord);
                        m_Form.setRecord(ql);
                    }
                    foreach (DataRowView drv in m_EquipmentIds.DefaultView)
                    {
                        stuffToReturn.Add(drv[m_LanladorDataManager.equipmentid].ToString());
                    }
                    setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
                }
            }
            else
            {
                m_Form.setRecord(null);
                setRecordCount(0, 0);
            }
            return stuffToReturn.ToArray();
        }

        private bool deleteRecord(string eqid)
        {
            var success = m_LanladorDataManager.NonQuery(m_LanladorDataManager.makeQuery(QueryType.Delete, eqid,
                                                        new lanlador(m_Form.CurrentLabel.Width, m_Form.CurrentLabel.Height, m_Form.CurrentLabel.Landscape)));
            return success != 0;
        }

        private bool startConnection()
        {
            var bReturn = true;
            try
            {
                m_RecordCount = m_LanladorDataManager.getDBCount();
            }
            catch
            {
                setStatus(Localizable.DatabaseConnectionFailed);
                bReturn = false;
            }
            return bReturn;
        }

        public void SetStatus(string status)
        {
            setStatus(status);
        }

        private bool getRecord(int i)
        {
            if (m_Form != null)
            {
                // Navigation reads m_EquipmentIds, which the index thread fills in the background,
                // so every record lookup first waits in 10 ms steps while that thread runs. A
                // lookup that ran earlier could see a half-filled table or a different table
                // instance. A thread that openConnection never started is not waited for.
                while (m_IndexThread.IsAlive)
                {
                    Thread.Sleep(10);
                }
                if (m_EquipmentIds.DefaultView.Count != 0)
                {
                    var ql = lanlador.getBlank();
                    Hashtable record;
                    if (m_EquipmentIds.DefaultView.Count > i)
                    {
                        record =
                            m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.equipment_id, "equals",
                                                              m_EquipmentIds.DefaultView[i][m_LanladorDataManager.equipment_id]);
                        if (record != null)
                        {
                            fillLabelData(ql, record);
                        }
                    }
                    else
                    {
                        return false;
                    }

                    m_Form.setRecord(ql);
                    setRecordCount(m_EquipmentIds.DefaultView.Count, i);
                    return true;
                }
                // An empty view (a search without matches) shows the blank label with a count of
                // zero, as a search without matches does. Otherwise the last record is shown.
                if (m_EquipmentIds.DefaultView.Count <= 0)
                {
                    setRecordCount(0, 0);
                    m_Form.setRecord(null);
                }
                else if (i >= 0)
                {
                    var record = lanlador.getBlank();
                    Hashtable record_ht = m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.equipmentid,
                                                                                      "like", m_EquipmentIds.DefaultView[m_EquipmentIds.DefaultView.Count - 1][m_LanladorDataManager.equipmentid]);
                    if (record_ht != null)
                    {
                        fillLabelData(record, record_ht);
                    }
                    m_RecordNumber = m_EquipmentIds.DefaultView.Count - 1;
                    m_Form.setRecord(record);
                    setRecordCount(m_EquipmentIds.DefaultView.Count, m_RecordNumber);
                    return true;
                }
            }
            return false;
        }

        public virtual string DefaultLanguage
        {
            get { return Settings.Default.DefaultLanguage; }
        }

        protected virtual string setDefaultLanguage
        {
            set
            {
                Settings.Default.DefaultLanguage = value;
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

        /// <summary>
        /// Method to call to change the current language
        /// </summary>
        /// <param name="languageName">The name of the language to load</param>
        public void LoadLanguage(string languageName)
        {
            m_LanladorDataManager.LoadLanguage(languageName, m_HTStringTable);
            // The module keeps the default language in its own settings, where DefaultLanguage reads it.
            setDefaultLanguage = languageName;
        }

        private void getRecord(string str)
        {
            switch (str)
            {
                case "First":
                    m_RecordNumber = 0;
                    getRecord(0);
                    return;
                case "Next":
                    // Next and Prev stop at the ends of the view instead of wrapping around. On an
                    // empty view, Last sets the position to -1.
                    if (m_RecordNumber + 1 < m_EquipmentIds.DefaultView.Count)
                        getRecord(++m_RecordNumber);
                    return;
                case "Prev":
                    if (m_RecordNumber - 1 >= 0)
                        getRecord(--m_RecordNumber);
                    return;
                case "Last":
                    m_RecordNumber = m_EquipmentIds.DefaultView.Count - 1;
                    getRecord(m_RecordNumber);
                    return;
            }
        }

        /// <summary>
        /// Get all supported funcionaly
        /// </summary>
        public Hashtable GetFunctionalityList()
        {
            return m_LanladorDataManager.GetFunctionalityList();
        }

        public virtual int XOffset
        {
            get { throw new Exception("The method or operation is not implemented."); }
            set { throw new Exception("The method or operation is not implemented."); }
        }

        public virtual int YOffset
        {
            get { throw new Exception("The method or operation is not implemented."); }
            set { throw new Exception("The method or operation is not implemented."); }
        }

        protected internal virtual void setDefaultFont(String fnt)
        {
        }

        protected internal virtual String getDefaultFont()
        {
            return null;
        }

        public new bool Delete()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public new bool Copy()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public new bool Paste()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public new bool Cut()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public new bool Undo()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public new bool Redo()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public void PrintSign()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public void PageSetup()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public bool AddNewPPE()
        {
            var addPPEForm = new frmAddPPE();
            addPPEForm.MainControl = this;
            if (addPPEForm.ShowDialog() == DialogResult.OK)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Creates a new language
        /// </summary>
        /// <returns>The name of the new language</returns>
        public string NewLanguage()
        {
            // The editor gets the PPE names as keys and a copy of the loaded table, so a new
            // language starts as a copy of it.
            var lf = new frmLanladorLanguage(GetPPEItems());
            lf.LangTable = (Hashtable) m_HTStringTable.Clone();
            if (lf.ShowDialog() == DialogResult.OK)
            {
                // A save result of -1 (cancelled, read-only or a default language) reopens the
                // editor with the entered table under a blank name, so the user's work is not
                // lost.
                if (SaveLanguage(lf.LangName, lf.LangTable) == -1)
                {
                    var ht = lf.LangTable;
                    lf.Dispose();
                    return ChangeLanguage("", ht);
                }
                var lname = lf.LangName;
                lf.Dispose();
                return lname;
            }
            lf.Dispose();
            return string.Empty;
        }

        /// <summary>
        /// Changes the current language
        /// </summary>
        /// <param name="languageName">The language to change</param>
        /// <param name="currentStringTable"></param>
        /// <returns>The name of the new language</returns>
        public string ChangeLanguage(string languageName, Hashtable currentStringTable)
        {
            var lf = new frmLanladorLanguage(GetPPEItems());
            // The editor gets a copy, so edits made in the dialog do not touch the caller's table
            // until they are saved.
            lf.LangTable = (Hashtable) currentStringTable.Clone();
            lf.LangName = languageName;
            var r = 0;
            Hashtable ht;
            if (lf.ShowDialog() == DialogResult.OK)
            {
                //Check the language name for validity. We need default langauges
                //to be preserved and not overwritten
                if (isDefaultLanguage(lf.LangName))
                {
                    MessageBox.Show((Localizable.CannotOverwriteDefaultLanguages));
                    return lf.LangName;
                }
                r = SaveLanguage(lf.LangName, lf.LangTable);
                if (r == -1)
                {
                    ht = lf.LangTable;
                    lf.Dispose();
                    return ChangeLanguage("", ht);
                }
            }
            var lname = lf.LangName;
            lf.Dispose();
            return lname;
        }

        /// <summary>
        /// Wrapper for a method in the database class
        /// </summary>
        /// <param name="languageName"></param>
        /// <param name="LangTable"></param>
        /// <returns></returns>
        protected int SaveLanguage(string languageName, Hashtable LangTable)
        {
            if (isDefaultLanguage(languageName))
            {
                MessageBox.Show(Localizable.CannotOverwriteDefaultLanguages);
                return -1;
            }
            var writableDbManager = m_LanladorDataManager as IWriteLanladorLanguages;
            if (writableDbManager == null)
            {
                MessageBox.Show((Localizable.LanladorLanguagesReadOnly));
                return -1;
            }
            // For an existing name, Cancel returns -1, which reopens the editor in the callers. No
            // returns 0, which keeps the name without saving. Only Yes overwrites.
            if (m_LanladorDataManager.GetLanguageID(languageName) != -1)
            {
                DialogResult dr =
                    MessageBox.Show(
                        string.Format(CultureInfo.CurrentCulture, Localizable.LanladorOverwriteLanguagePromptFormatted,
                                      languageName),
                        Localizable.LanladorLanguageConflictTitle, MessageBoxButtons.YesNoCancel);
                if (dr == DialogResult.Cancel)
                {
                    return -1;
                }
                if (dr != DialogResult.Yes)
                {
                    return 0;
                }
            }
            return writableDbManager.SaveLanguage(languageName, LangTable, m_HTStringTable);
        }

        /// <summary>
        /// Wrapper for a method in the database class
        /// </summary>
        /// <param name="languageName"></param>
        /// <returns></returns>
        public int GetLanguageID(string languageName)
        {
            return m_LanladorDataManager.GetLanguageID(languageName);
        }

        /// <summary>
        /// Gets the PPE display strings in the active language.
        /// </summary>
        public List<string> GetPPEItems()
        {
            return m_LanladorDataManager.GetPPEItems();
        }

        /// <summary>
        /// Gets the list of PPE display strings with the specified category ID. 0, the defualt, has been categorized 
        /// and returns all categorized PPE.
        /// </summary>
        /// <param name="category"></param>
        /// <returns></returns>
        public List<string> GetPPEItemsByCategory( int category = 0 ) 
        {
            return m_LanladorDataManager.GetPPEItemsByCategory( category );
        }

        private string getLanguageName(int languageID)
        {
            var retName = string.Empty;

            // This mehtod was refactored to work on Access using cQueryBuilder and for any other database in the future.
            var sqlCmd = new cQueryBuilder();
            sqlCmd.SelectAllColumns("languages");

            List<Hashtable> articleList = m_LanladorDataManager.MultiRowQueryHT(sqlCmd.ToString());

            foreach (Hashtable articleHT in articleList)
            {
                // This linear scan over every language row is done in code, so it works on every
                // provider without using provider-specific SQL.
                if (Convert.ToInt32(articleHT[(object) "language_id"], CultureInfo.InvariantCulture) == languageID)
                {
                    retName = Convert.ToString(articleHT[(object) "language_name"], CultureInfo.InvariantCulture);
                    break;
                }
            }

            return retName;
        }

        /// <summary>
        /// Deletes a language
        /// </summary>
        /// <param name="languageName">the language to delete</param>
        /// <returns>Whether or not the delete was successful</returns>
        public bool DeleteLanguage(string languageName)
        {
            if (isDefaultLanguage(languageName))
            {
                MessageBox.Show(Localizable.LanladorCannotDeleteDefaultLanguage);
                return false;
            }
            var writableDbManager = m_LanladorDataManager as IWriteLanladorLanguages;
            if (writableDbManager == null)
            {
                MessageBox.Show(Localizable.LanladorLanguagesReadOnly);
                return false;
            }
            if (
                MessageBox.Show(
                    string.Format(CultureInfo.CurrentCulture, Localizable.LanladorDeleteLanguageFormatted, languageName),
                    Localizable.LanladorDeleteLanguageTitle,
                    MessageBoxButtons.YesNo) != DialogResult.Yes)
            {
                return false;
            }

            return writableDbManager.DeleteLanguage(languageName);
        }

        /// <summary>
        /// Checks to see if a language is a default language
        /// </summary>
        /// <param name="langName">The language name</param>
        /// <returns>Whether or not the language is a default language</returns>
        protected bool isDefaultLanguage(string langName)
        {
            foreach (string s in m_DefaultLangs)
            {
                if (s == langName)
                    return true;
            }
            return false;
        }

        public void ReIndexDB()
        {
            m_LanladorDataManager.indexData(ref m_EquipmentIds);
        }

        public iLanladorDatabaseManager LanladorDataManager
        {
            get { return m_LanladorDataManager; }
        }

        public void PrintDie(DataRecord record, System.Drawing.Graphics g)
        {
            var recordLanlador = lanlador.getBlank();
            Hashtable record_ht = m_LanladorDataManager.SingleRowQueryHT(m_LanladorDataManager.equipment, m_LanladorDataManager.equipment_id, "equals", (Object) record.Id);
            if (record_ht != null)
            {
                fillLabelData(recordLanlador, record_ht);
                m_Form.DrawLabel(recordLanlador, g);
            }
            else
            {
                // A record that cannot be found is drawn as a red X across the clip area instead
                // of leaving the die cut empty.
                g.DrawLine(Pens.Red, g.ClipBounds.Left, g.ClipBounds.Top, g.ClipBounds.Right, g.ClipBounds.Bottom);
                g.DrawLine(Pens.Red, g.ClipBounds.Left, g.ClipBounds.Bottom, g.ClipBounds.Right, g.ClipBounds.Top);
            }
        }

        public virtual RecordCollection Records
        {
            get
            {
                var cr = new RecordCollection();
                foreach (DataRow dr in m_EquipmentIds.Rows)
                {
                    var adr = new LanladorDataRecord
                                  {
                                      Id = Convert.ToInt32(dr[0], CultureInfo.InvariantCulture),
                                      EquipmentId = (string) dr[1]
                                  };
                    cr.Add(adr);
                }
                cr.Sort(
                    delegate(object x, object y)
                        {
                            var lhs = x as LanladorDataRecord;
                            var rhs = y as LanladorDataRecord;
                            if (lhs == null || rhs == null)
                            {
                                throw new ArgumentException();
                            }
                            // An ordinal comparison gives a culture-independent order.
                            return string.Compare(lhs.EquipmentId, rhs.EquipmentId, StringComparison.Ordinal);
                        });
                return cr;
            }
        }

        public string RecordNameMember
        {
            get { return "EquipmentId"; }
        }

        protected MessageBoxProxy MessageBox
        {
            get
            {
                // The proxy is created lazily, and it hides the Windows Forms MessageBox
                // throughout this class.
                if (m_MessageBoxProxy == null)
                {
                    m_MessageBoxProxy = new MessageBoxProxy();
                }
                return m_MessageBoxProxy;
            }
        }
    }
}
