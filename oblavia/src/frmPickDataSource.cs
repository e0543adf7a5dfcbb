/*
 * Imports equipment records, with their PPE links, into the equipment table from a CSV, XLS, XLSX,
 * MDB or ODBC source through a four-tab wizard. A reader loads on its own thread. The user then
 * maps source columns to fields by dragging column names into boxes as "[column]" tokens, and the
 * preview resolves those tokens against one source row at a time. Moving to the conflicts tab runs
 * bgwConvertLanlador, which stages rows into m_InputData. While the UI thread prompts about
 * missing or duplicate IDs and bad dates, it pauses on m_ImportConflict, then splits the staged
 * rows into new records and pairs of conflicting rows. Rename, Overwrite and Ignore clear those
 * pairs, and Finish runs bgwCommitRecords, which writes m_NewRecords and their PPE links in one
 * transaction. Step order is enforced in the tab Selecting handler, and the database tables are
 * read the first time the import tab is shown.
 */
using DBManager;
using oblavia.Odbc;
using oblavia.Properties;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// tcLanladorImport's tabs are, by index, 0 pick source, 1 pick columns, 2 import preview and 3
    /// conflicts. cbTable_SelectedIndexChanged jumps to tab 1 by index, and the
    /// SelectedIndexChanged handler treats the last tab, the conflicts tab, as the point where
    /// navigation locks.
    /// </summary>
    public class frmPickDataSource : Form
    {
        public delegate void DelegateAddConflictItem(string itemName);

        public delegate void DelegateAddLog(string firstHalf, string name, string secondHalf, Color nameColor);

        /// <summary>
        /// Signature for m_SetFormCursor. LoadData calls it through Invoke so the form's cursor is
        /// changed on the UI thread and not on the load thread.
        /// </summary>
        public delegate void DelegateSetFormCursor(Cursor newCurso);

        /// <summary>
        /// Signature for m_SetTableData. LoadData invokes it after loadData reports success, so the
        /// combo box, grid and column list are filled on the UI thread.
        /// </summary>
        public delegate void DelegateSetTableData();

        /// <summary>
        /// Signature for m_ShowMessageBox. The load thread and the staging worker both invoke it to
        /// show error text on the UI thread.
        /// </summary>
        public delegate void DelegateShowMessageBox(string message);

        /// <summary>
        /// Carrier passed from the worker thread to the UI thread through ReportProgress. Exclude
        /// drops only this row.
        /// </summary>
        public class LanladorImportConflict
        {
            /// <summary>
            /// Backing field of Exclude. The UI thread sets it when the user cancels a prompt, and
            /// the worker reads it only after WaitOne returns.
            /// </summary>
            public bool m_Exclude;

            public bool Exclude
            {
                get
                {
                    return m_Exclude;
                }
                set
                {
                    m_Exclude = value;
                }
            }
        }

        /// <summary>
        /// Values is the worker's row array itself, not a copy. ExcludeRemaining stops staging of
        /// this and every later row.
        /// </summary>
        private class MissingEquipID : LanladorImportConflict
        {
            /// <summary>
            /// Starts empty. The prompt writes the ID the user typed back here, and an empty result
            /// drops the row.
            /// </summary>
            private string m_EquipID;

            private object[] m_Values;

            private bool m_ExcludeRemaining;

            public string EquipID
            {
                get
                {
                    return m_EquipID;
                }
                set
                {
                    m_EquipID = value;
                }
            }

            public object[] Values
            {
                get
                {
                    return m_Values;
                }
                set
                {
                    m_Values = value;
                }
            }

            public bool ExcludeRemaining
            {
                get
                {
                    return m_ExcludeRemaining;
                }
                set
                {
                    m_ExcludeRemaining = value;
                }
            }
        }

        /// <summary>
        /// EquipmentIDList is the worker's list of IDs staged so far, which the dialog loop checks
        /// against.
        /// </summary>
        private class DuplicateEquipID : LanladorImportConflict
        {
            private string m_EquipID;

            private object[] m_Values;

            private bool m_ExcludeRemaining;

            private List<string> m_EquipmentIDList;

            public string EquipID
            {
                get
                {
                    return m_EquipID;
                }
                set
                {
                    m_EquipID = value;
                }
            }

            public object[] Values
            {
                get
                {
                    return m_Values;
                }
                set
                {
                    m_Values = value;
                }
            }

            public List<string> EquipmentIDList
            {
                get
                {
                    return m_EquipmentIDList;
                }
                set
                {
                    m_EquipmentIDList = value;
                }
            }

            public bool ExcludeRemaining
            {
                get
                {
                    return m_ExcludeRemaining;
                }
                set
                {
                    m_ExcludeRemaining = value;
                }
            }
        }

        /// <summary>
        /// Carries the missing or unparsable date text together with the row. Date is null when the
        /// mapped cell was empty, and after the prompt it holds the text the user accepted.
        /// </summary>
        private class InvalidDate : LanladorImportConflict
        {
            private string m_Date;

            /// <summary>
            /// The same array as the worker's rowValues, so an edit to slot 16 here changes the
            /// staged date directly.
            /// </summary>
            private object[] m_Values;

            private bool m_ExcludeRemaining;

            public string Date
            {
                get
                {
                    return m_Date;
                }
                set
                {
                    m_Date = value;
                }
            }

            public object[] Values
            {
                get
                {
                    return m_Values;
                }
                set
                {
                    m_Values = value;
                }
            }

            public bool ExcludeRemaining
            {
                get
                {
                    return m_ExcludeRemaining;
                }
                set
                {
                    m_ExcludeRemaining = value;
                }
            }
        }

        /// <summary>
        /// Alternating flag that swallows the echo Scroll event raised when one grid's scroll is
        /// applied to the other.
        /// </summary>
        private bool m_Scroll;

        /// <summary>
        /// Starts signalled so nothing blocks until a conflict is raised. The worker Resets it
        /// before each prompt. The UI thread Sets it after the prompt and also when the user aborts
        /// the import while closing.
        /// </summary>
        private ManualResetEvent m_ImportConflict = new ManualResetEvent(initialState: true);

        /// <summary>
        /// The reader chosen on the source tab. Data is its current table, RecordIndex the row the
        /// preview shows, and Index the table number chosen in cbTable.
        /// </summary>
        protected cDataSource m_DataSource;

        /// <summary>
        /// Conflict IDs start just above this value: the first conflict gets 2556. Progress code
        /// subtracts 2555 to get the number of conflicts found. For example, 2565 means 10
        /// conflicts.
        /// </summary>
        protected int m_ConflictCount = 2555;

        protected ImcLanlador m_MainControl;

        /// <summary>
        /// One existing database row per conflict, kept in lockstep with m_InputDataConflicts and
        /// bound to dgvExisting.
        /// </summary>
        protected DataTable m_LanladorDatabaseConflicts;

        /// <summary>
        /// Staged rows whose equipment ID already exists in the database, with the conflict ID in
        /// column 0. Bound to dgvImported.
        /// </summary>
        protected DataTable m_InputDataConflicts;

        /// <summary>
        /// The whole equipment table, read once when the import tab is first shown. Its schema is
        /// the template for staged rows, and its column MaxLengths cap mapped values.
        /// </summary>
        protected DataTable m_LanladorDatabase;

        /// <summary>
        /// Rows staged by buildNewArcFlashRecords, in equipment column order, with the source row
        /// index in column 0.
        /// </summary>
        protected DataTable m_InputData;

        /// <summary>
        /// Rows waiting for commit. The cloned equipment columns are followed by an extra action
        /// column set to "create", "rename" or "update".
        /// </summary>
        protected DataTable m_NewRecords;

        /// <summary>
        /// The ppe table, used while staging to turn a PPE box name into its ppe_id.
        /// </summary>
        protected DataTable m_PPE;

        /// <summary>
        /// Staged equipment-to-PPE links, stored as pairs of source row index and ppe_id until the
        /// commit knows the real equipment IDs.
        /// </summary>
        protected DataTable m_NewRecords_Equipment_PPE;

        public DelegateSetFormCursor m_SetFormCursor;

        public DelegateAddLog m_AddLog;

        public DelegateAddConflictItem m_AddConflict;

        public DelegateSetTableData m_SetTableData;

        public DelegateShowMessageBox m_ShowMessageBox;

        /// <summary>
        /// Unlike bgwConvertLanlador, this worker gets its settings and handlers in btnFinish_Click
        /// and not in InitializeComponent.
        /// </summary>
        private BackgroundWorker bgwCommitRecords = new BackgroundWorker();

        /// <summary>
        /// One entry per PPE item, pairing that item's source mapping box with its name. Staging
        /// walks this list to decide which PPE links a row gets.
        /// </summary>
        protected List<cPPEControl> m_PPEBoxes;

        protected string m_CurrentLanguage;

        /// <summary>
        /// Text of the clicked list item. lvDataTypes_Click matches it against "CSV", "XLS",
        /// "XLSX", "MDB" and "ODBC" to pick the reader.
        /// </summary>
        private string m_SelectedDataType;

        /// <summary>
        /// Thread running LoadData. Only the latest one is kept, and a running one is aborted
        /// before another is created.
        /// </summary>
        private Thread m_LoadThread;

        /// <summary>
        /// Header-row answer captured on the UI thread before the load thread starts, because
        /// LoadData runs off the UI thread and cannot ask.
        /// </summary>
        private bool m_LoadThreadColumnHeaders;

        /// <summary>
        /// Tab being left, written in Deselecting and read in Selecting to choose which step's
        /// checks apply.
        /// </summary>
        private TabPage m_PrevTab;

        /// <summary>
        /// Number of records started in the current commit, shown in the status text if the commit
        /// is cancelled.
        /// </summary>
        private int m_CommitRecordCount;

        /// <summary>
        /// True while one conflict grid's SelectionChanged handler is changing the other grid's
        /// selection.
        /// </summary>
        private bool m_Selecting;

        /// <summary>
        /// Null or empty means dates are parsed with the current culture instead of exact formats.
        /// </summary>
        private string[] m_DateFormat;

        /// <summary>
        /// Culture used for exact date parsing. It is chosen in the date format dialog together
        /// with m_DateFormat.
        /// </summary>
        private CultureInfo m_DateCultureInfo = Application.CurrentCulture;

        /// <summary>
        /// The item text is what lvDataTypes_Click switches on, and the second argument is the
        /// image key that Load registers in the list's image list.
        /// </summary>
        private ListViewItem m_MdbItem = new ListViewItem("MDB", "mdb");

        private ListViewItem m_CsvItem = new ListViewItem("CSV", "csv");

        private ListViewItem m_XlsItem = new ListViewItem("XLS", "xls");

        private ListViewItem m_XlsxItem = new ListViewItem("XLSX", "xlsx");

        private ListViewItem m_OdbcItem = new ListViewItem("ODBC", "odbc");

        /// <summary>
        /// Created on first use by the MessageBox property.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

        private IContainer components;

        private DataGridView dgvDataSource;

        private Label lblTableSheet;

        private ComboBox cbTable;

        private Button btnCancel;

        private TabControl tcLanladorImport;

        private TabPage tpPickSource;

        private TabPage tpPickColumns;

        private TabPage tpImport;

        private ListView lvDataTypes;

        private ListBox lbColumns;

        protected Panel panel1;

        protected PictureBox pbSymbol;

        protected TextBox txtProhibited;

        protected TextBox txtRestricted;

        protected TextBox txtBoundary;

        protected Label lblEquipmentID;

        protected TextBox txtCondition;

        protected TextBox txtLimited;

        protected TextBox txtRating;

        protected TextBox txtCategory;

        protected Label lblResAppBoundary;

        protected Label lblShockProtection;

        protected Label lblFlashProtBoundary;

        protected Label lblFlashProtection;

        protected Label lblIncidentEnergy;

        protected Label lblFlashHazCat;

        protected Label lblLimAppBoundary;

        protected Label lblProhAppBoundary;

        protected Label lblHeading;

        protected TextBox txtVac;

        protected Label lblVacShock;

        protected TextBox txtEquipmentid;

        protected Label lblPPEChecks;

        private Label lblProject;

        private TextBox txtProject;

        protected Panel panel2;

        private Label lblProjectMapped;

        private TextBox txtProjectMapped;

        protected PictureBox pictureBox2;

        protected Label lblDangerMapped;

        protected TextBox txtProhibitedMapped;

        protected TextBox txtRestrictedMapped;

        protected TextBox txtBoundaryMapped;

        protected Label lblEquipmentIDMapped;

        protected TextBox txtConditionMapped;

        protected TextBox txtLimitedMapped;

        protected TextBox txtRatingMapped;

        protected TextBox txtCategoryMapped;

        protected Label lblResAppBoundaryMapped;

        protected Label lblShockProtectionMapped;

        protected Label lblFlashProtBoundaryMapped;

        protected Label lblFlashProtectionMapped;

        protected Label lblIncidentEnergyMapped;

        protected Label lblFlashHazCatMapped;

        protected Label lblLimAppBoundaryMapped;

        protected Label lblHeadingMapped;

        protected TextBox txtVacMapped;

        protected Label lblVacShockMapped;

        protected TextBox txtEquipmentidMapped;

        protected Label lblPPEChecksMapped;

        private ToolStrip toolStrip1;

        private ToolStripButton btnFirst;

        private ToolStripButton btnPrev;

        private ToolStripButton btnNext;

        private ToolStripButton btnLast;

        private TabPage tpConflicts;

        private StatusStrip ssReview;

        private Button btnClear;

        private Label label1;

        /// <summary>
        /// 1-based inclusive last row to stage. startConvertArcFlash caps it at the row count.
        /// </summary>
        private TextBox txtEnd;

        /// <summary>
        /// 1-based first row to stage. Text that does not parse means row 1.
        /// </summary>
        private TextBox txtStart;

        private Label label2;

        private Button btnNextTab;

        private Button btnPrevTab;

        private Button btnFinish;

        private Label lblImport;

        private Label lblExisting;

        private DataGridViewEx dgvImported;

        private DataGridViewEx dgvExisting;

        private Button btnOverwrite;

        private Button btnRename;

        private StatusStrip ssConflict;

        private ToolStripProgressBar tspbConflict;

        private Button btnIgnore;

        protected Label label3;

        private CheckedListBox clbPPE;

        private Panel pPPE;

        private BackgroundWorker bgwConvertLanlador;

        private ToolStripStatusLabel tsslSteps;

        private ToolTip ttTips;

        private Label lblSourceInstructions;

        /// <summary>
        /// DC voltage mapping, used for a row only when txtVac reads as false for that row.
        /// </summary>
        protected TextBox txtVdc;

        protected Label lblVdcShock;

        protected TextBox txtPPECategory;

        protected Label lblMinArcRatingPPE;

        protected TextBox txtPPECategoryMapped;

        protected Label lblMinArcRatingPPEMapped;

        protected TextBox txtWorkingDistance;

        protected TextBox txtWorkingDistanceMapped;

        protected Label lblIncidentEnergyAtMapped;

        protected Label lblIncidentEnergyAt;

        protected Label lblDateOfAssessment;

        /// <summary>
        /// A TextBox despite its name: the source-side mapping for the assessment date. When it is
        /// empty, staging asks no date questions at all.
        /// </summary>
        protected TextBox dtpDate;

        protected Label lblDateOfAssessmentMapped;

        /// <summary>
        /// Shows the parsed assessment date for the previewed record, or today when parsing fails.
        /// </summary>
        private DateTimePicker dtpDateMapped;

        private Button btnDateFormat;

        /// <summary>
        /// Mapping for the danger level, read either as a number or as the localized danger,
        /// warning or caution word.
        /// </summary>
        private TextBox txtDangerLevel;

        protected Label lblProhAppBoundaryMapped;

        /// <summary>
        /// The setter refreshes all label text, so MainControl must be set before CurrentLanguage.
        /// </summary>
        public string CurrentLanguage
        {
            get
            {
                return m_CurrentLanguage;
            }
            set
            {
                m_CurrentLanguage = value;
                setLanguageText();
            }
        }

        /// <summary>
        /// Must be set before the form loads, because Load reads its PPE items and string table and
        /// the CurrentLanguage setter reads the string table.
        /// </summary>
        public ImcLanlador MainControl
        {
            get
            {
                return m_MainControl;
            }
            set
            {
                m_MainControl = value;
            }
        }

        public int CommitRecordCount
        {
            get
            {
                return m_CommitRecordCount;
            }
            set
            {
                m_CommitRecordCount = value;
            }
        }

        /// <summary>
        /// Binds the delegates that the load thread and the staging worker pass to Invoke. m_AddLog
        /// is bound later, in Load.
        /// </summary>
        public frmPickDataSource()
        {
            InitializeComponent();
            m_SetTableData = SetTableData;
            m_SetFormCursor = SetFormCursor;
            m_ShowMessageBox = ShowMessageBox;
        }

        /// <summary>
        /// Builds one PPE mapping box, one label and one checklist entry per PPE item, fills the
        /// source type list, and applies screen-size and Mono adjustments.
        /// </summary>
        private void frmPickDataSource_Load(object sender, EventArgs e)
        {
            // The close box is shown only on screens taller than 700 px.
            if (SystemInformation.PrimaryMonitorSize.Height > 700)
            {
                ControlBox = true;
            }
            // Builds one mapping box and one label per PPE item, 22 px apart (20 px height plus a
            // 2 px gap). The "txt"/"lbl" name prefixes are relied on by setLanguageText and
            // setLabelValues.
            m_PPEBoxes = new List<cPPEControl>();
            // GetPPEItems may return null. In that case no PPE boxes, labels or checklist entries
            // are built, and the PPE loops in the other methods have nothing to walk.
            List<string> ppeItems = m_MainControl.GetPPEItems();
            int top = 0;
            if (ppeItems != null)
            {
                foreach (string item in ppeItems)
                {
                    TextBox textBox = new TextBox();
                    textBox.Font = new Font(Font.FontFamily, 8f, FontStyle.Regular);
                    textBox.Name = "txt" + item;
                    textBox.Width = 70;
                    textBox.Height = 20;
                    textBox.Left = 4;
                    textBox.Top = top;
                    textBox.AllowDrop = true;
                    textBox.DragDrop += txt_DragDrop;
                    textBox.DragEnter += txt_DragEnter;
                    textBox.DragOver += txt_DragOver;
                    Label label = new Label();
                    label.Left = 78;
                    label.Height = 20;
                    label.Top = top;
                    label.AutoSize = true;
                    label.Name = "lbl" + item;
                    pPPE.Controls.Add(textBox);
                    pPPE.Controls.Add(label);
                    // Each checklist item is a ppe whose Name is the item key. setLabelValues
                    // finds that item's source box by looking up "txt" plus this Name in pPPE.
                    ppe ppeItem = new ppe(item);
                    ppeItem.Text = m_MainControl.StringTable[item].ToString();
                    ppeItem.Required = false;
                    clbPPE.Items.Add(ppeItem);
                    label.Text = ppeItem.Text;
                    top += 22;
                    m_PPEBoxes.Add(new cPPEControl(textBox, item));
                }
            }
            // These image keys must match the second argument of the m_*Item constructors. "xlsx"
            // reuses the XLS icon.
            lvDataTypes.LargeImageList = new ImageList();
            lvDataTypes.LargeImageList.Images.Add("csv", Resources.csv);
            lvDataTypes.LargeImageList.Images.Add("xls", Resources.xls);
            lvDataTypes.LargeImageList.Images.Add("xlsx", Resources.xls);
            lvDataTypes.LargeImageList.Images.Add("mdb", Resources.mdb);
            lvDataTypes.LargeImageList.Images.Add("odbc", Resources.odbc);
            m_MdbItem.ToolTipText = Localizable.MdbFileDescription;
            lvDataTypes.Items.Add(m_MdbItem);
            m_CsvItem.ToolTipText = Localizable.CsvFileDescription;
            lvDataTypes.Items.Add(m_CsvItem);
            m_XlsItem.ToolTipText = Localizable.XlsFileDescription;
            lvDataTypes.Items.Add(m_XlsItem);
            m_XlsxItem.ToolTipText = Localizable.XlsxFileDescription;
            lvDataTypes.Items.Add(m_XlsxItem);
            // The ODBC entry is listed only when Odbc.IsAvailable, so lvDataTypes_Click can only
            // pick the "ODBC" case on such systems.
            if (Odbc.Odbc.IsAvailable)
            {
                m_OdbcItem.ToolTipText = Localizable.OdbcDescription;
                lvDataTypes.Items.Add(m_OdbcItem);
            }
            m_AddLog = addLog;
            btnPrevTab.Enabled = false;
            if (MonoSupport.IsRunningOnMono)
            {
                Size = new Size(836, 550);
            }
            if (MonoSupport.IsRunningOnMono)
            {
                // On Mono, the list box is repainted after a wheel scroll.
                lbColumns.MouseWheel += ListBoxMouseWheelInvalidate;
            }
        }

        private void ListBoxMouseWheelInvalidate(object sender, MouseEventArgs e)
        {
            (sender as Control).Invalidate();
        }

        /// <summary>
        /// Setting DialogResult on a form shown modally closes it, so FormClosing still runs and
        /// can refuse the close while a worker or the load thread is active.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            base.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Each chained assignment gives a source-side label and its preview twin the same
        /// string-table text. Before Load runs, clbPPE and pPPE are still empty, so the two loops
        /// at the end change nothing until the PPE controls exist.
        /// </summary>
        protected void setLanguageText()
        {
            lblDangerMapped.Text = m_MainControl.StringTable["danger"].ToString();
            lblEquipmentIDMapped.Text = (lblEquipmentID.Text = m_MainControl.StringTable["equipmentid"].ToString());
            lblFlashHazCatMapped.Text = (lblFlashHazCat.Text = m_MainControl.StringTable["flashhazardcategory"].ToString());
            lblFlashProtBoundaryMapped.Text = (lblFlashProtBoundary.Text = m_MainControl.StringTable["flashprotectionboundary"].ToString());
            lblFlashProtectionMapped.Text = (lblFlashProtection.Text = m_MainControl.StringTable["flashprotection"].ToString());
            lblHeadingMapped.Text = (lblHeading.Text = m_MainControl.StringTable["arcflashshockhazard"].ToString() + " " + m_MainControl.StringTable["appropriatepperequired"].ToString());
            lblLimAppBoundaryMapped.Text = (lblLimAppBoundary.Text = m_MainControl.StringTable["limitedapproachboundary"].ToString());
            lblIncidentEnergyMapped.Text = (lblIncidentEnergy.Text = m_MainControl.StringTable["incident_energy"].ToString());
            lblIncidentEnergyAtMapped.Text = (lblIncidentEnergyAt.Text = m_MainControl.StringTable["incident_energy_at"].ToString());
            lblPPEChecksMapped.Text = (lblPPEChecks.Text = m_MainControl.StringTable["ppe"].ToString());
            lblMinArcRatingPPEMapped.Text = (lblMinArcRatingPPE.Text = m_MainControl.StringTable["min_arc_rating_ppe"].ToString());
            lblProhAppBoundaryMapped.Text = (lblProhAppBoundary.Text = m_MainControl.StringTable["prohibitedapproachboundary"].ToString());
            lblResAppBoundaryMapped.Text = (lblResAppBoundary.Text = m_MainControl.StringTable["restrictedapproachboundary"].ToString());
            lblShockProtectionMapped.Text = (lblShockProtection.Text = m_MainControl.StringTable["shockprotection"].ToString());
            lblVacShockMapped.Text = (lblVacShock.Text = m_MainControl.StringTable["vacshockhazardwhen"].ToString());
            // Only the source-side DC label is set here. The mapped label alternates between AC
            // and DC text per record in setLabelValues.
            lblVdcShock.Text = m_MainControl.StringTable["vdcshockhazardwhen"].ToString();
            lblDateOfAssessmentMapped.Text = (lblDateOfAssessment.Text = m_MainControl.StringTable["date_of_assessment"].ToString());
            for (int i = 0; i < clbPPE.Items.Count; i++)
            {
                (clbPPE.Items[i] as ppe).Text = m_MainControl.StringTable[(clbPPE.Items[i] as ppe).Name].ToString();
            }
            foreach (Control control in pPPE.Controls)
            {
                if (control.GetType() == typeof(Label))
                {
                    // The label name minus its "lbl" prefix is the string-table key.
                    control.Text = m_MainControl.StringTable[control.Name.Substring(3)].ToString();
                }
            }
        }

        /// <summary>
        /// Each click builds a fresh reader and a fresh unstarted load thread. The thread starts
        /// only if the reader's PickDataSource returns OK, so a cancelled pick starts no load and
        /// only resets the cursor.
        /// </summary>
        private void lvDataTypes_Click(object sender, EventArgs e)
        {
            if (lvDataTypes.SelectedItems.Count <= 0)
            {
                return;
            }
            m_SelectedDataType = lvDataTypes.SelectedItems[0].Text;
            // Only one load runs at a time. A load still running is aborted before a new source is
            // picked.
            if (m_LoadThread != null && m_LoadThread.ThreadState == ThreadState.Running)
            {
                m_LoadThread.Abort();
            }
            m_LoadThread = new Thread(LoadData);
            switch (m_SelectedDataType)
            {
                case "CSV":
                    m_DataSource = new cCSVReader();
                    break;
                case "XLS":
                    m_DataSource = new cXLSReader();
                    break;
                case "XLSX":
                    m_DataSource = new XlsxDataSource();
                    break;
                case "MDB":
                    m_DataSource = new cAccessDataReader();
                    break;
                case "ODBC":
                    m_DataSource = new OdbcDataImporter();
                    break;
            }
            if (m_DataSource != null)
            {
                base.Cursor = Cursors.WaitCursor;
                if (m_DataSource.PickDataSource() == DialogResult.OK)
                {
                    // The header-row question applies only to file sources. MDB and ODBC always
                    // load with no header flag.
                    if ((m_DataSource is cCSVReader || m_DataSource is cXLSReader || m_DataSource is XlsxDataSource) && MessageBox.Show(Localizable.FirstRowHeadersPrompt, Localizable.FirstRowHeadersTitle, MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        m_LoadThreadColumnHeaders = true;
                    }
                    else
                    {
                        m_LoadThreadColumnHeaders = false;
                    }
                    m_LoadThread.Start();
                }
                else
                {
                    base.Cursor = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// Runs on m_LoadThread. Every control update goes through Invoke. The cursor reset runs
        /// after both success and failure.
        /// </summary>
        private void LoadData()
        {
            try
            {
                bool loaded = false;
                // loadData's result decides whether the views are refreshed. A false result skips
                // SetTableData but still falls through to the cursor reset at the end.
                loaded = m_DataSource.loadData(m_LoadThreadColumnHeaders);
                if (loaded)
                {
                    Invoke(m_SetTableData);
                }
            }
            catch (Exception ex)
            {
                // A failed reader is disposed when it supports it.
                if (m_DataSource is IDisposable)
                {
                    (m_DataSource as IDisposable).Dispose();
                }
                Console.WriteLine(ex);
                Console.WriteLine(ex.InnerException);
                // The inner exception's message fills the second slot of the format when there is
                // one, and an empty string fills it otherwise.
                string message = string.Format(CultureInfo.CurrentCulture, Localizable.DataLoadingErrorFormatted, ex.Message, (ex.InnerException == null) ? string.Empty : ex.InnerException.Message);
                Invoke(m_ShowMessageBox, message);
            }
            Invoke(m_SetFormCursor, Cursors.Default);
        }

        /// <summary>
        /// Target of m_SetFormCursor. LoadData reaches it through Invoke because the form's cursor
        /// must be changed on the UI thread.
        /// </summary>
        private void SetFormCursor(Cursor formCursor)
        {
            base.Cursor = formCursor;
        }

        /// <summary>
        /// Target of m_SetTableData, run on the UI thread after a successful load. Clearing cbTable
        /// resets its selection, so setting SelectedIndex to 0 raises cbTable_SelectedIndexChanged,
        /// which fills the column list, clears the mappings and moves to the columns tab.
        /// </summary>
        private void SetTableData()
        {
            cbTable.Items.Clear();
            lbColumns.Items.Clear();
            if (m_DataSource != null && m_DataSource.Data != null)
            {
                // The selected position is later passed to the reader as its Index, so the item
                // order here must be the reader's own table order.
                cbTable.Items.AddRange(m_DataSource.DataTables.ToArray());
                cbTable.DisplayMember = "TableName";
                dgvDataSource.DataSource = m_DataSource.Data;
                foreach (DataGridViewColumn column in dgvDataSource.Columns)
                {
                    // Sorting is turned off for every column, so header clicks cannot reorder the
                    // grid the user reads from when mapping.
                    column.SortMode = DataGridViewColumnSortMode.NotSortable;
                }
                if (cbTable.Items.Count > 0)
                {
                    cbTable.SelectedIndex = 0;
                }
                // Next becomes usable only once data is present.
                btnNextTab.Enabled = true;
            }
            base.Cursor = Cursors.Default;
        }

        private void txt_DragOver(object sender, DragEventArgs e)
        {
            // Accepting every effect lets any box wired to this handler take a column name dragged
            // from lbColumns.
            e.Effect = DragDropEffects.All;
        }

        private void txt_DragEnter(object sender, DragEventArgs e)
        {
        }

        private void txt_DragDrop(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.StringFormat))
            {
                // The dropped column name is wrapped in brackets, replacing whatever the box held.
                string columnName = (string)e.Data.GetData(DataFormats.StringFormat);
                (sender as Control).Text = "[" + columnName + "]";
            }
        }

        /// <summary>
        /// Starts a drag that carries the clicked column's name as a plain string, which
        /// txt_DragDrop reads back with DataFormats.StringFormat. IndexFromPoint returns a negative
        /// index when the press is not over an item, so no drag starts then.
        /// </summary>
        private void lbColumns_MouseDown(object sender, MouseEventArgs e)
        {
            if (lbColumns.Items.Count != 0)
            {
                int index = lbColumns.IndexFromPoint(e.X, e.Y);
                if (index >= 0)
                {
                    string columnName = lbColumns.Items[index].ToString();
                    DoDragDrop(columnName, DragDropEffects.All);
                }
            }
        }

        /// <summary>
        /// SelectTab(1) sends the user on to the columns tab. Its Selecting check then requires
        /// m_DataSource.DataSource to be non-empty.
        /// </summary>
        private void cbTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            lbColumns.Items.Clear();
            if (((ComboBox)sender).SelectedItem != null)
            {
                // Data is read again after Index changes so the grid and column list show the
                // chosen table.
                m_DataSource.Index = ((ComboBox)sender).SelectedIndex;
                dgvDataSource.DataSource = m_DataSource.Data;
                foreach (DataColumn column in m_DataSource.Data.Columns)
                {
                    lbColumns.Items.Add(column.ColumnName);
                }
                // Mappings name columns of the previous table, so they are cleared.
                clearFields();
                tcLanladorImport.SelectTab(1);
            }
        }

        private void lbColumns_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void btnFirst_Click(object sender, EventArgs e)
        {
            navigateFirst();
        }

        /// <summary>
        /// Each navigate method moves m_DataSource.RecordIndex, then either fills the preview or
        /// clears it when the row's equipment ID resolves empty, and rewrites the status strip to
        /// match.
        /// </summary>
        private void navigateFirst()
        {
            if (m_DataSource == null)
            {
                return;
            }
            m_DataSource.RecordIndex = 0;
            // Uses the mapped box's MaxLength rather than m_LanladorDatabase. When navigateFirst is
            // called while moving onto the Import tab, Selecting fires before SelectedIndexChanged
            // loads m_LanladorDatabase, so m_LanladorDatabase can still be null here.
            if (!string.IsNullOrEmpty(getTextBoxValue(0, txtEquipmentid, txtEquipmentidMapped.MaxLength)))
            {
                setLabelValues(0);
                updateStatus();
            }
            else
            {
                ClearLabelValues();
                updateStatusMissingEquipID();
            }
        }

        private void btnPrev_Click(object sender, EventArgs e)
        {
            navigatePrev();
        }

        /// <summary>
        /// Does nothing on the first record, so RecordIndex is not moved below 0 here.
        /// </summary>
        private void navigatePrev()
        {
            if (m_DataSource != null && m_DataSource.RecordIndex > 0)
            {
                // Pre-decrement moves RecordIndex before the row is read.
                if (!string.IsNullOrEmpty(getTextBoxValue(--m_DataSource.RecordIndex, txtEquipmentid, m_LanladorDatabase.Columns["equipmentid"].MaxLength)))
                {
                    setLabelValues(m_DataSource.RecordIndex);
                    updateStatus();
                }
                else
                {
                    ClearLabelValues();
                    updateStatusMissingEquipID();
                }
            }
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            navigateNext();
        }

        private void navigateNext()
        {
            // Stops at the last row. With 12 rows RecordIndex can reach 11 but not 12.
            if (m_DataSource != null && m_DataSource.RecordIndex < m_DataSource.Data.Rows.Count - 1)
            {
                if (!string.IsNullOrEmpty(getTextBoxValue(++m_DataSource.RecordIndex, txtEquipmentid, m_LanladorDatabase.Columns["equipmentid"].MaxLength)))
                {
                    setLabelValues(m_DataSource.RecordIndex);
                    updateStatus();
                }
                else
                {
                    ClearLabelValues();
                    updateStatusMissingEquipID();
                }
            }
        }

        private void btnLast_Click(object sender, EventArgs e)
        {
            navigateLast();
        }

        private void navigateLast()
        {
            if (m_DataSource != null)
            {
                // Jumps straight to Rows.Count - 1, which is index 11 for a 12-row table.
                m_DataSource.RecordIndex = m_DataSource.Data.Rows.Count - 1;
                if (!string.IsNullOrEmpty(getTextBoxValue(m_DataSource.RecordIndex, txtEquipmentid, m_LanladorDatabase.Columns["equipmentid"].MaxLength)))
                {
                    setLabelValues(m_DataSource.RecordIndex);
                    updateStatus();
                }
                else
                {
                    ClearLabelValues();
                    updateStatusMissingEquipID();
                }
            }
        }

        /// <summary>
        /// Rebuilds the status strip as the table name followed by a 1-based position. RecordIndex
        /// 0 in a 12-row table is shown as record 1 of 12.
        /// </summary>
        private void updateStatus()
        {
            ssReview.Items.Clear();
            if (m_DataSource != null && m_DataSource.Data != null)
            {
                ssReview.Items.Add(m_DataSource.Data.TableName + ",");
                ssReview.Items.Add(string.Format(CultureInfo.CurrentCulture, Localizable.RecordIndexFormatted, m_DataSource.RecordIndex + 1, m_DataSource.Data.Rows.Count));
            }
        }

        /// <summary>
        /// Same as updateStatus, with a third item saying the equipment ID is missing.
        /// </summary>
        private void updateStatusMissingEquipID()
        {
            ssReview.Items.Clear();
            if (m_DataSource != null && m_DataSource.Data != null)
            {
                ssReview.Items.Add(m_DataSource.Data.TableName + ",");
                ssReview.Items.Add(string.Format(CultureInfo.CurrentCulture, Localizable.RecordIndexFormatted, m_DataSource.RecordIndex + 1, m_DataSource.Data.Rows.Count));
                ssReview.Items.Add(Localizable.MissingEquipmentIdError);
            }
        }

        /// <summary>
        /// Same as updateStatus, with a third item saying the assessment date is invalid.
        /// </summary>
        private void updateStatusInvalidDate()
        {
            ssReview.Items.Clear();
            if (m_DataSource != null && m_DataSource.Data != null)
            {
                ssReview.Items.Add(m_DataSource.Data.TableName + ",");
                ssReview.Items.Add(string.Format(CultureInfo.CurrentCulture, Localizable.RecordIndexFormatted, m_DataSource.RecordIndex + 1, m_DataSource.Data.Rows.Count));
                ssReview.Items.Add(Localizable.InvalidDateOfAssessmentError);
            }
        }

        /// <summary>
        /// Fills the preview for one source row. It uses the two-argument getTextBoxValue, so
        /// values are not cut to column length here, and the mapped boxes' TextChanged handlers
        /// turn a label red when a value is longer than that box's MaxLength.
        /// </summary>
        private void setLabelValues(int recordIndex)
        {
            txtBoundaryMapped.Text = getTextBoxValue(recordIndex, txtBoundary);
            txtCategoryMapped.Text = getTextBoxValue(recordIndex, txtCategory);
            txtConditionMapped.Text = getTextBoxValue(recordIndex, txtCondition);
            txtEquipmentidMapped.Text = getTextBoxValue(recordIndex, txtEquipmentid);
            txtLimitedMapped.Text = getTextBoxValue(recordIndex, txtLimited);
            txtProhibitedMapped.Text = getTextBoxValue(recordIndex, txtProhibited);
            txtProjectMapped.Text = getTextBoxValue(recordIndex, txtProject);
            txtRatingMapped.Text = getTextBoxValue(recordIndex, txtRating);
            txtWorkingDistanceMapped.Text = getTextBoxValue(recordIndex, txtWorkingDistance);
            txtRestrictedMapped.Text = getTextBoxValue(recordIndex, txtRestricted);
            try
            {
                if (m_DateFormat != null && m_DateFormat.GetLength(0) > 0)
                {
                    // Custom formats, when set, must match exactly. Otherwise the current culture
                    // parses. Unparsable or empty text shows today's date. The source text is
                    // capped at 40 characters.
                    dtpDateMapped.Value = DateTime.ParseExact(getTextBoxValue(recordIndex, dtpDate, 40), m_DateFormat, m_DateCultureInfo, DateTimeStyles.None);
                }
                else
                {
                    dtpDateMapped.Value = Convert.ToDateTime(getTextBoxValue(recordIndex, dtpDate, 40), CultureInfo.CurrentCulture);
                }
            }
            catch (Exception ex)
            {
                // Only parse and cast failures fall back to today. Any other exception is rethrown
                // to the caller.
                if (ex is InvalidCastException || ex is FormatException)
                {
                    dtpDateMapped.Value = DateTime.Now;
                }
                else
                    throw ex;
            }
            int dangerLevel;
            // The danger label takes either a number or the exact localized word. "1" shows the
            // warning text, while "7" or an unknown word leaves the label blank.
            if (!int.TryParse(getTextBoxValue(recordIndex, txtDangerLevel), out dangerLevel))
            {
                if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["danger"].ToString()))
                {
                    lblDangerMapped.Text = m_MainControl.StringTable["danger"].ToString();
                }
                else if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["warning"].ToString()))
                {
                    lblDangerMapped.Text = m_MainControl.StringTable["warning"].ToString();
                }
                else if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["caution"].ToString()))
                {
                    lblDangerMapped.Text = m_MainControl.StringTable["caution"].ToString();
                }
                else
                {
                    lblDangerMapped.Text = string.Empty;
                }
            }
            else
            {
                switch (dangerLevel)
                {
                    case 0:
                        lblDangerMapped.Text = m_MainControl.StringTable["danger"].ToString();
                        break;
                    case 1:
                        lblDangerMapped.Text = m_MainControl.StringTable["warning"].ToString();
                        break;
                    case 2:
                        lblDangerMapped.Text = m_MainControl.StringTable["caution"].ToString();
                        break;
                    default:
                        lblDangerMapped.Text = string.Empty;
                        break;
                }
            }
            // txtVac serves both as the AC flag and as the voltage source. A mapped value such as
            // "480" reads as true, so the record is AC with that voltage. An empty or "0" value
            // switches to the DC label and the txtVdc mapping.
            if (getCheckBoxValue(recordIndex, txtVac))
            {
                lblVacShockMapped.Text = m_MainControl.StringTable["vacshockhazardwhen"].ToString();
                txtVacMapped.Text = getTextBoxValue(recordIndex, txtVac);
            }
            else
            {
                lblVacShockMapped.Text = m_MainControl.StringTable["vdcshockhazardwhen"].ToString();
                txtVacMapped.Text = getTextBoxValue(recordIndex, txtVdc);
            }
            // The minimum arc rating preview shows the PPE category mapping.
            txtPPECategoryMapped.Text = getTextBoxValue(recordIndex, txtPPECategory);
            // Each checklist item is ticked when its own source box reads as true for this row.
            // Find searches only the direct children of pPPE, which is where Load placed the
            // boxes.
            for (int i = 0; i < clbPPE.Items.Count; i++)
            {
                (clbPPE.Items[i] as ppe).Required = getCheckBoxValue(recordIndex, pPPE.Controls.Find("txt" + (clbPPE.Items[i] as ppe).Name, false)[0]);
                clbPPE.SetItemChecked(i, (clbPPE.Items[i] as ppe).Required);
            }
        }

        /// <summary>
        /// Resets the preview for a row with no equipment ID: empty values, today's date, the
        /// danger text and no ticked PPE items.
        /// </summary>
        private void ClearLabelValues()
        {
            txtBoundaryMapped.Text = string.Empty;
            txtCategoryMapped.Text = string.Empty;
            txtConditionMapped.Text = string.Empty;
            txtEquipmentidMapped.Text = string.Empty;
            txtLimitedMapped.Text = string.Empty;
            txtProhibitedMapped.Text = string.Empty;
            txtProjectMapped.Text = string.Empty;
            txtRatingMapped.Text = string.Empty;
            txtWorkingDistanceMapped.Text = string.Empty;
            txtRestrictedMapped.Text = string.Empty;
            txtVacMapped.Text = string.Empty;
            txtPPECategoryMapped.Text = string.Empty;
            dtpDateMapped.Value = DateTime.Now;
            lblDangerMapped.Text = m_MainControl.StringTable["danger"].ToString();
            for (int i = 0; i < clbPPE.Items.Count; i++)
            {
                clbPPE.SetItemChecked(i, value: false);
            }
        }

        /// <summary>
        /// Copies the truth value of a source box for one row into a CheckBox.
        /// </summary>
        private void setCheckBox(int recordIndex, TextBox chkSource, CheckBox chkMapped)
        {
            chkMapped.Checked = getCheckBoxValue(recordIndex, chkSource);
        }

        /// <summary>
        /// Builds one equipment record from the current mappings. Rows.Add fills columns by
        /// position, so this order must match the column order of the equipment table loaded into
        /// m_LanladorDatabase. Index 0 is the source row index, 1 the equipment ID, 16 the assessment
        /// date, 17 the danger level and 18 the show-category flag, and other methods read those
        /// indexes directly.
        /// </summary>
        private object[] getRowValues(int recordIndex)
        {
            List<object> values = new List<object>();
            values.Add(null);
            // Each value is cut to the width of its database column, so a staged row does not
            // exceed the column limits. A MaxLength of -1 leaves the value as it is.
            values.Add(getTextBoxValue(recordIndex, txtEquipmentid, m_LanladorDatabase.Columns["equipmentid"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtCategory, m_LanladorDatabase.Columns["hazard_risk_category"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtRating, m_LanladorDatabase.Columns["incident_energy"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtBoundary, m_LanladorDatabase.Columns["arc_flash_protection_boundary"].MaxLength));
            // The voltage slot takes the txtVac mapping when that reads as true, and the txtVdc
            // mapping otherwise, both under the "vac" length limit.
            if (getCheckBoxValue(recordIndex, txtVac))
            {
                values.Add(getTextBoxValue(recordIndex, txtVac, m_LanladorDatabase.Columns["vac"].MaxLength));
            }
            else
            {
                values.Add(getTextBoxValue(recordIndex, txtVdc, m_LanladorDatabase.Columns["vac"].MaxLength));
            }
            values.Add(getTextBoxValue(recordIndex, txtCondition, m_LanladorDatabase.Columns["vac_condition"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtLimited, m_LanladorDatabase.Columns["limited"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtRestricted, m_LanladorDatabase.Columns["restricted"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtProhibited, m_LanladorDatabase.Columns["prohibited"].MaxLength));
            // Slot 10 is filled with an empty string, and no mapping box feeds it.
            values.Add("");
            values.Add(getTextBoxValue(recordIndex, txtProject, m_LanladorDatabase.Columns["project"].MaxLength));
            // The language ID comes from the wizard's current language, so every row staged in a
            // run carries the same value.
            values.Add(m_MainControl.GetLanguageID(m_CurrentLanguage));
            // Stored as is_ac: 1 for AC, 0 for DC, decided the same way as the voltage choice
            // above.
            if (getCheckBoxValue(recordIndex, txtVac))
            {
                values.Add(1);
            }
            else
            {
                values.Add(0);
            }
            values.Add(getTextBoxValue(recordIndex, txtPPECategory, m_LanladorDatabase.Columns["min_arc_rating_ppe"].MaxLength));
            values.Add(getTextBoxValue(recordIndex, txtWorkingDistance, m_LanladorDatabase.Columns["working_distance"].MaxLength));
            try
            {
                // Null when no date column is mapped or the cell is empty. Otherwise the date is
                // normalized to a current-culture short date string.
                if (!string.IsNullOrEmpty(dtpDate.Text) && !string.IsNullOrEmpty(getTextBoxValue(recordIndex, dtpDate, 40)))
                {
                    if (m_DateFormat != null && m_DateFormat.GetLength(0) > 0)
                    {
                        values.Add(DateTime.ParseExact(getTextBoxValue(recordIndex, dtpDate, 40), m_DateFormat, m_DateCultureInfo, DateTimeStyles.None).ToShortDateString());
                    }
                    else
                    {
                        values.Add(Convert.ToDateTime(getTextBoxValue(recordIndex, dtpDate, 40), CultureInfo.CurrentCulture).ToShortDateString());
                    }
                }
                else
                {
                    values.Add(null);
                }
            }
            catch (Exception ex)
            {
                if (ex is InvalidCastException || ex is FormatException)
                {
                    // An empty string, unlike null, marks a date that failed to parse.
                    // buildNewArcFlashRecords treats both as needing a prompt.
                    values.Add(string.Empty);
                }
                else
                    throw ex;
            }
            // Accepts either a number (0 danger, 1 warning, 2 caution) or the localized word
            // itself. Anything else is stored as 3, where the preview shows a blank label.
            int dangerLevel;
            if (!int.TryParse(getTextBoxValue(recordIndex, txtDangerLevel), out dangerLevel))
            {
                if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["danger"].ToString()))
                {
                    dangerLevel = 0;
                }
                else if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["warning"].ToString()))
                {
                    dangerLevel = 1;
                }
                else if (string.Equals(getTextBoxValue(recordIndex, txtDangerLevel), m_MainControl.StringTable["caution"].ToString()))
                {
                    dangerLevel = 2;
                }
                else
                {
                    dangerLevel = 3;
                }
            }
            values.Add(dangerLevel);
            // show_category is 0 when an incident energy value is present and 1 when it is empty.
            if (!string.IsNullOrEmpty(getTextBoxValue(recordIndex, txtRating, m_LanladorDatabase.Columns["incident_energy"].MaxLength)))
            {
                values.Add(0);
            }
            else
            {
                values.Add(1);
            }
            return values.ToArray();
        }

        /// <summary>
        /// Stages source rows [start, end) into m_InputData, pausing the worker thread for user
        /// input on every missing ID, duplicate ID or bad date. equipmentIds holds only the IDs
        /// staged in this run. IDs already in the database are paired up later by convertArcFlash.
        /// </summary>
        private void buildNewArcFlashRecords(int start, int end)
        {
            List<string> equipmentIds = new List<string>();
            // Clone copies the equipment schema, including the primary key on column 0, but no
            // rows. Each run therefore stages into a new, empty table, and a second row with the
            // same column 0 value would be rejected.
            m_InputData = m_LanladorDatabase.Clone();
            bool excludeRemaining = false;
            for (int i = start; i < end; i++)
            {
                if (bgwConvertLanlador.CancellationPending || excludeRemaining)
                {
                    break;
                }
                // Example: i = 50 with end = 200 reports 25.
                int progress = (int)((float)i / (float)end * 100f);
                bgwConvertLanlador.ReportProgress(progress, string.Format(CultureInfo.CurrentCulture, Localizable.DataImportStep1Formatted, i, end));
                // getRowValues resolves and truncates every mapping for source row i.
                object[] rowValues = getRowValues(i);
                // Slot 0 carries the source row index. The same number keys this row's PPE links
                // in m_NewRecords_Equipment_PPE and is matched again by equipment_id at commit
                // time.
                rowValues[0] = i;
                // Only rows whose ID is empty or already staged in this run go through the ID
                // checks. Other rows go straight to the date check.
                if ((string)rowValues[1] == string.Empty || equipmentIds.Contains((string)rowValues[1]))
                {
                    // A row with no ID counts as empty unless some string other than the ID is
                    // non-empty or some bool is true. The int slots (language, AC flag, danger
                    // level) never count. Empty rows get no prompt and are dropped by the ID check
                    // below.
                    bool isEmptyRow = true;
                    foreach (object value in rowValues)
                    {
                        if (value != null)
                        {
                            if (value.GetType() == typeof(string))
                            {
                                if (value.ToString() != string.Empty && value != rowValues[rowValues.GetLength(0) - 1])
                                {
                                    isEmptyRow = false;
                                }
                            }
                            else if (value.GetType() == typeof(bool) && (bool)value)
                            {
                                isEmptyRow = false;
                            }
                        }
                    }
                    if (!isEmptyRow)
                    {
                        string equipID = (string)rowValues[1];
                        if (equipID == string.Empty)
                        {
                            MissingEquipID missingEquipID = new MissingEquipID();
                            missingEquipID.EquipID = equipID;
                            missingEquipID.Values = rowValues;
                            // Handshake with the UI thread: reset the event, hand the conflict
                            // object over through ReportProgress, then block until
                            // bgwConvertLanlador_ProgressChanged calls Set. If a ProgressChanged branch
                            // never calls Set, this thread waits forever.
                            m_ImportConflict.Reset();
                            bgwConvertLanlador.ReportProgress(progress, missingEquipID);
                            m_ImportConflict.WaitOne();
                            // The conflict object is read back only after WaitOne returns, so
                            // every field the UI thread wrote is in place.
                            equipID = missingEquipID.EquipID;
                            excludeRemaining = missingEquipID.ExcludeRemaining;
                        }
                        else if (equipmentIds.Contains(equipID))
                        {
                            DuplicateEquipID duplicateEquipID = new DuplicateEquipID();
                            duplicateEquipID.EquipID = equipID;
                            duplicateEquipID.Values = rowValues;
                            duplicateEquipID.EquipmentIDList = equipmentIds;
                            m_ImportConflict.Reset();
                            bgwConvertLanlador.ReportProgress(progress, duplicateEquipID);
                            m_ImportConflict.WaitOne();
                            // A skipped row is left with no ID, so the check below drops it.
                            equipID = duplicateEquipID.Exclude ? string.Empty : duplicateEquipID.EquipID;
                            excludeRemaining = duplicateEquipID.ExcludeRemaining;
                        }
                        // Writes back whatever ID the prompt produced, possibly empty, before the
                        // staging check below reads it.
                        rowValues[1] = equipID;
                    }
                }
                // Only rows that still have an ID are staged. An ID left empty in the prompt drops
                // just that row. Once excludeRemaining is set, this and every later row are
                // skipped.
                if ((string)rowValues[1] != string.Empty && !excludeRemaining)
                {
                    InvalidDate invalidDate = new InvalidDate();
                    // Convert.ToString turns null into an empty string, so the date prompt fires
                    // both for an empty mapped cell (null) and for text that failed to parse
                    // (empty string). This happens only when a date column is mapped at all.
                    if (string.IsNullOrEmpty(Convert.ToString(rowValues[16], CultureInfo.CurrentCulture)) && dtpDate.Text != string.Empty)
                    {
                        invalidDate = new InvalidDate();
                        // Date stays null when the cell was empty, so the prompt opens with no
                        // text. A failed parse passes its empty string instead.
                        if (rowValues[16] != null)
                        {
                            invalidDate.Date = rowValues[16].ToString();
                        }
                        invalidDate.Values = rowValues;
                        m_ImportConflict.Reset();
                        bgwConvertLanlador.ReportProgress(progress, invalidDate);
                        m_ImportConflict.WaitOne();
                        // Values is the same array as rowValues, so the UI thread's edit to slot
                        // 16 already landed in the row. This line also copies back the final text.
                        rowValues[16] = invalidDate.Date;
                    }
                    // When no date prompt was shown, invalidDate keeps its defaults, so the row is
                    // staged.
                    if (!invalidDate.Exclude && !invalidDate.ExcludeRemaining)
                    {
                        // Rows.Add fills columns by position, so rowValues must follow the
                        // equipment column order. The key on column 0 accepts the row because each
                        // source index i is staged at most once.
                        m_InputData.Rows.Add(rowValues);
                        // Recording the ID only after the row is staged is what lets a later row
                        // with the same ID be caught as a duplicate.
                        equipmentIds.Add((string)rowValues[1]);
                        foreach (cPPEControl ppeBox in m_PPEBoxes)
                        {
                            // PPE boxes follow the same truth rules as other flags. A cell of "x"
                            // or "yes" links the item, while "no", "0" or an empty cell does not.
                            if (getCheckBoxValue(i, ppeBox.PPEControl))
                            {
                                // Apostrophes are doubled for DataTable filter syntax, so a name
                                // containing one yields 'x''y'. Every PPE box name must have a row
                                // in m_PPE, or indexing [0] throws.
                                string filterExpression = string.Format(CultureInfo.InvariantCulture, "ppe_name = '{0}'", MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(ppeBox.PPEName) : ppeBox.PPEName.Replace("'", "''"));
                                int ppeId = Convert.ToInt32(m_PPE.Select(filterExpression)[0]["ppe_id"], CultureInfo.InvariantCulture);
                                // Links are keyed by the source row index i, not by a database ID.
                                // The database ID exists only after the equipment insert in
                                // CommitNewRecords.
                                m_NewRecords_Equipment_PPE.Rows.Add(i, ppeId);
                            }
                        }
                    }
                    // A date prompt answered with Abort sets this, and the loop stops at its next
                    // check.
                    excludeRemaining = invalidDate.ExcludeRemaining;
                }
            }
        }

        /// <summary>
        /// A mapped bool column is used as is, and a string cell goes through checkChkString.
        /// DBNull is false. Cells of any other type, and unmapped boxes, fall through to
        /// checkChkString on the box's own text.
        /// </summary>
        private bool getCheckBoxValue(int recordIndex, Control chkSource)
        {
            if (chkSource.Text.Contains("[") && chkSource.Text.Contains("]"))
            {
                // Takes the text between the first "[" and the first "]", so "[Arc]" gives "Arc".
                // Text outside the brackets plays no part here.
                string columnName = chkSource.Text.Substring(chkSource.Text.IndexOf("[", StringComparison.OrdinalIgnoreCase) + 1, chkSource.Text.IndexOf("]", StringComparison.OrdinalIgnoreCase) - (chkSource.Text.IndexOf("[", StringComparison.OrdinalIgnoreCase) + 1));
                if (m_DataSource.Data.Columns.IndexOf(columnName) >= 0 && m_DataSource.Data.Rows[recordIndex][columnName] != null)
                {
                    if (m_DataSource.Data.Rows[recordIndex][columnName].GetType() == typeof(bool))
                    {
                        if ((bool)m_DataSource.Data.Rows[recordIndex][columnName])
                        {
                            return true;
                        }
                        return false;
                    }
                    if (m_DataSource.Data.Rows[recordIndex][columnName].GetType() == typeof(string))
                    {
                        // String cells are lower-cased with the invariant culture before the
                        // false-word test.
                        string chkString = m_DataSource.Data.Rows[recordIndex][columnName].ToString().ToLower(CultureInfo.InvariantCulture);
                        return checkChkString(chkString);
                    }
                    if (m_DataSource.Data.Rows[recordIndex][columnName] is DBNull)
                    {
                        return false;
                    }
                }
            }
            // Also reached for a box with no brackets. A box holding the literal text "yes" makes
            // the flag true for every row, and an empty box makes it false.
            return checkChkString(chkSource.Text);
        }

        /// <summary>
        /// Resolves a mapping: the first "[column]" in the box is replaced by that cell's value,
        /// and text around it is kept. "Bay [Panel]" with Panel = "A2" gives "Bay A2". DBNull
        /// becomes empty. An unknown column leaves the text unchanged. Any exception returns the
        /// raw box text.
        /// </summary>
        private string getTextBoxValue(int recordIndex, TextBox txtSource)
        {
            // The raw box text is the default, so a box without brackets acts as a constant for
            // every row. A box holding "480" yields "480" for each record.
            string result = txtSource.Text;
            try
            {
                if (txtSource.Text.Contains("[") && txtSource.Text.Contains("]"))
                {
                    // Uses the first "[" and the first "]", so in "[A]-[B]" only A is resolved and
                    // "[B]" stays in the result as literal text.
                    string columnName = txtSource.Text.Substring(txtSource.Text.IndexOf("[") + 1, txtSource.Text.IndexOf("]") - (txtSource.Text.IndexOf("[") + 1));
                    if (m_DataSource.Data.Columns.IndexOf(columnName) >= 0)
                    {
                        if (m_DataSource.Data.Rows[recordIndex][columnName] != null && !(m_DataSource.Data.Rows[recordIndex][columnName] is DBNull))
                        {
                            // Replace swaps every occurrence of the same token, so "[A]/[A]" with
                            // A = "5" gives "5/5". Convert.ToString formats numbers and dates with
                            // the current culture.
                            result = txtSource.Text.Replace("[" + columnName + "]", Convert.ToString(m_DataSource.Data.Rows[recordIndex][columnName]));
                        }
                        else
                        {
                            result = txtSource.Text.Replace("[" + columnName + "]", string.Empty);
                        }
                    }
                }
            }
            catch
            {
            }
            return result;
        }

        /// <summary>
        /// Truncates to the column's MaxLength. A negative maxLen, which a DataColumn reports as -1
        /// when unlimited, means no limit. With MaxLength 10, "ABCDEFGHIJKL" becomes "ABCDEFGHIJ",
        /// so two IDs that differ only past the limit collide as duplicates.
        /// </summary>
        private string getTextBoxValue(int recordIndex, TextBox txtSource, int maxLen)
        {
            string textBoxValue = getTextBoxValue(recordIndex, txtSource);
            if (maxLen >= 0 && textBoxValue.Length > maxLen)
            {
                textBoxValue = textBoxValue.Substring(0, maxLen);
            }
            return textBoxValue;
        }

        /// <summary>
        /// Empty, "f", "false", "n", "no", "na", "n/a" and "0" (any case) are false. Every other
        /// string is true, for example "x" or "480".
        /// </summary>
        private bool checkChkString(string chkString)
        {
            if (string.IsNullOrEmpty(chkString))
            {
                return false;
            }
            // The comparisons ignore case, so "No", "N/A" and "FALSE" all count as false.
            if (chkString.Equals("f", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("false", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("n", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("no", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("na", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("n/a", StringComparison.CurrentCultureIgnoreCase) || chkString.Equals("0", StringComparison.CurrentCultureIgnoreCase))
            {
                return false;
            }
            return true;
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            clearFields();
        }

        /// <summary>
        /// Empties every source-side mapping box, including the PPE boxes built in Load. The exact
        /// type test matches only plain TextBox controls, so the PPE labels in pPPE keep their
        /// text.
        /// </summary>
        private void clearFields()
        {
            txtBoundary.Text = string.Empty;
            txtCategory.Text = string.Empty;
            txtCondition.Text = string.Empty;
            txtEquipmentid.Text = string.Empty;
            txtLimited.Text = string.Empty;
            txtProhibited.Text = string.Empty;
            txtProject.Text = string.Empty;
            txtRating.Text = string.Empty;
            txtWorkingDistance.Text = string.Empty;
            txtRestricted.Text = string.Empty;
            txtVac.Text = string.Empty;
            txtVdc.Text = string.Empty;
            txtPPECategory.Text = string.Empty;
            txtDangerLevel.Text = string.Empty;
            dtpDate.Text = string.Empty;
            foreach (Control control in pPPE.Controls)
            {
                if (control.GetType() == typeof(TextBox))
                {
                    control.Text = string.Empty;
                }
            }
        }

        /// <summary>
        /// Next runs its own checks for the columns tab before moving. The SelectedIndex change
        /// then raises Deselecting and Selecting, which can still refuse the move and repeat the
        /// range and preview setup on the way to the import tab.
        /// </summary>
        private void btnNextTab_Click(object sender, EventArgs e)
        {
            if (tcLanladorImport.SelectedTab == tpPickColumns)
            {
                if (string.IsNullOrEmpty(txtEquipmentid.Text))
                {
                    MessageBox.Show(Localizable.SpecifyEquipmentIdFieldError, Localizable.SelectColumnsErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    txtEquipmentid.Select();
                    return;
                }
                // The default range covers every row, 1-based.
                txtStart.Text = "1";
                txtEnd.Text = m_DataSource.Data.Rows.Count.ToString(CultureInfo.CurrentCulture);
                navigateFirst();
            }
            tcLanladorImport.SelectedIndex++;
        }

        /// <summary>
        /// Runs after a tab change has been accepted. Prev and Next follow the new position, and
        /// the database tables are read the first time the import tab is shown; the null check
        /// keeps later visits from reading them again.
        /// </summary>
        private void tcLanladorImport_SelectedIndexChanged(object sender, EventArgs e)
        {
            btnPrevTab.Enabled = tcLanladorImport.SelectedIndex > 0;
            btnNextTab.Enabled = tcLanladorImport.SelectedIndex < tcLanladorImport.TabCount - 1;
            // The last tab locks navigation and Cancel, so staged work can only be finished or
            // left through FormClosing.
            if (tcLanladorImport.SelectedIndex == tcLanladorImport.TabCount - 1)
            {
                btnCancel.Enabled = false;
                btnNextTab.Enabled = false;
                btnPrevTab.Enabled = false;
            }
            else if (tcLanladorImport.SelectedTab == tpImport && m_LanladorDatabase == null)
            {
                // The whole equipment table is read so that later steps can check IDs and column
                // widths locally, without further queries.
                cQueryBuilder queryBuilder = new cAccessQueryBuilder();
                queryBuilder.Clear();
                queryBuilder.SelectAllColumns("equipment");
                m_LanladorDatabase = m_MainControl.LanladorDataManager.MultiRowQueryDT(queryBuilder.ToString());
                // Column 0 becomes the key. Because Clone keeps it, m_InputData and m_NewRecords
                // also require a unique column 0, which the source row index in slot 0 supplies.
                m_LanladorDatabase.PrimaryKey = new DataColumn[1] { m_LanladorDatabase.Columns[0] };
                queryBuilder.Clear();
                queryBuilder.SelectAllColumns("ppe");
                // m_PPE supplies the ppe_name to ppe_id lookup that buildNewArcFlashRecords uses
                // when it stages PPE links.
                m_PPE = m_MainControl.LanladorDataManager.MultiRowQueryDT(queryBuilder.ToString());
                queryBuilder.Clear();
                queryBuilder.SelectAllColumns("equipment_ppe");
                // Holds staged PPE links. equipment_id here holds a source row index, not a
                // database key.
                m_NewRecords_Equipment_PPE = new DataTable();
                m_NewRecords_Equipment_PPE.Columns.Add("equipment_id", typeof(int));
                m_NewRecords_Equipment_PPE.Columns.Add("ppe_id", typeof(int));
            }
        }

        private void btnPrevTab_Click(object sender, EventArgs e)
        {
            if (tcLanladorImport.SelectedIndex > 0)
            {
                tcLanladorImport.SelectedIndex--;
            }
        }

        /// <summary>
        /// Disabled first so a second click cannot attach the handlers again or call RunWorkerAsync
        /// on a busy worker.
        /// </summary>
        private void btnFinish_Click(object sender, EventArgs e)
        {
            btnFinish.Enabled = false;
            bgwCommitRecords.WorkerReportsProgress = true;
            bgwCommitRecords.WorkerSupportsCancellation = true;
            bgwCommitRecords.DoWork += bgwCommitRecords_DoWork;
            bgwCommitRecords.ProgressChanged += bgwCommitRecords_ProgressChanged;
            bgwCommitRecords.RunWorkerCompleted += bgwCommitRecords_RunWorkerCompleted;
            // DoWork runs CommitNewRecords on a worker thread, while the progress and completion
            // handlers run on the UI thread.
            bgwCommitRecords.RunWorkerAsync();
        }

        private void addLog(string firstHalf, string name, string secondHalf, Color nameColor)
        {
        }

        /// <summary>
        /// txtStart is 1-based and inclusive; it becomes a 0-based start, floored at 0. txtEnd is
        /// 1-based and inclusive, which equals a 0-based exclusive end, capped at the row count.
        /// "1" to "10" stages rows 0..9. Text that does not parse means the whole table.
        /// </summary>
        private void startConvertArcFlash()
        {
            tspbConflict.Value = 0;
            btnFinish.Enabled = false;
            int firstRecord;
            if (int.TryParse(txtStart.Text, out firstRecord))
            {
                // Example: "1" becomes 0, and "0" or "-3" are raised to 0.
                firstRecord--;
                if (firstRecord < 0)
                {
                    firstRecord = 0;
                }
            }
            else
            {
                firstRecord = 0;
            }
            int lastRecord;
            if (int.TryParse(txtEnd.Text, out lastRecord))
            {
                // An end past the table is capped, so with 150 rows "500" becomes 150.
                if (lastRecord > m_DataSource.Data.Rows.Count)
                {
                    lastRecord = m_DataSource.Data.Rows.Count;
                }
            }
            else
            {
                lastRecord = m_DataSource.Data.Rows.Count;
            }
            // ConvertLanladorArgs carries both bounds to DoWork, which reads them back from
            // e.Argument.
            ConvertLanladorArgs argument = default(ConvertLanladorArgs);
            argument.FirstRecord = firstRecord;
            argument.LastRecord = lastRecord;
            bgwConvertLanlador.RunWorkerAsync(argument);
        }

        private void bgwConvertLanlador_DoWork(object sender, DoWorkEventArgs e)
        {
            // e.Cancel is set only when the user asked to stop, so RunWorkerCompleted can tell a
            // cancel from a finished run.
            ConvertLanladorArgs convertLanladorArgs = (ConvertLanladorArgs)e.Argument;
            convertArcFlash(convertLanladorArgs.FirstRecord, convertLanladorArgs.LastRecord);
            if (bgwConvertLanlador.CancellationPending)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Runs on the UI thread. Conflict objects are answered with a dialog; any other user state
        /// is plain progress. Each conflict branch must end with m_ImportConflict.Set() to release
        /// the waiting worker.
        /// </summary>
        private void bgwConvertLanlador_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.UserState is MissingEquipID)
            {
                MissingEquipID missingEquipID = (MissingEquipID)e.UserState;
                string eqp = ((MissingEquipID)e.UserState).EquipID;
                // The dialog edits eqp through ref. Whatever eqp holds on return becomes the row's
                // ID, and an empty result drops the row in buildNewArcFlashRecords.
                DialogResult dialogResult = frmImportConflict.Show(this, missingEquipID.Values, Localizable.MissingEquipmentIdPrompt, ref eqp);
                if (dialogResult == DialogResult.Abort)
                {
                    missingEquipID.ExcludeRemaining = true;
                }
                missingEquipID.EquipID = eqp;
                m_ImportConflict.Set();
            }
            else if (e.UserState is DuplicateEquipID)
            {
                DuplicateEquipID conflict = (DuplicateEquipID)e.UserState;
                string eqp = ((DuplicateEquipID)e.UserState).EquipID;
                // Prompts again until the entered ID is not yet staged in this run, or the user
                // skips the row (Cancel) or everything remaining (Abort).
                while (!conflict.Exclude && conflict.EquipmentIDList.Contains(eqp) && !conflict.ExcludeRemaining)
                {
                    // If no staged row with this ID is found, an empty array of the staged width
                    // is shown on the left side of the dialog.
                    object[] rowData = new object[m_InputData.Columns.Count];
                    // Searches from the end so the dialog shows the most recently staged row that
                    // has this ID, side by side with the new one.
                    for (int rowIndex = m_InputData.Rows.Count - 1; rowIndex >= 0; rowIndex--)
                    {
                        // The cast assumes the staged equipmentid cell is a string, which
                        // getRowValues provides.
                        if (eqp == (string)m_InputData.Rows[rowIndex]["equipmentid"])
                        {
                            rowData = m_InputData.Rows[rowIndex].ItemArray;
                            break;
                        }
                    }
                    // Shows both rows side by side. OK with an ID that is still in EquipmentIDList
                    // loops back for another prompt.
                    DialogResult dialogResult = frmImportConflict.Show(this, rowData, conflict.Values, Localizable.DuplicateEquipmentIdPrompt, ref eqp);
                    switch (dialogResult)
                    {
                        case DialogResult.Abort:
                            conflict.ExcludeRemaining = true;
                            break;
                        case DialogResult.Cancel:
                            conflict.Exclude = true;
                            break;
                        case DialogResult.OK:
                            // Values shares its array with the worker's row, so the new ID takes
                            // effect at once.
                            conflict.Values[1] = eqp;
                            break;
                    }
                }
                // EquipID returns the last ID entered even when the row was excluded. The worker
                // checks Exclude before it uses the ID.
                conflict.EquipID = eqp;
                m_ImportConflict.Set();
            }
            else if (e.UserState is InvalidDate)
            {
                InvalidDate dateConflict = (InvalidDate)e.UserState;
                string date = dateConflict.Date;
                // parsedDate only receives TryParse's output, and the loop tests TryParse's return
                // value.
                DateTime parsedDate = DateTime.MaxValue;
                // Accepts the text once DateTime.TryParse succeeds with the current culture, even
                // when custom formats are set. The custom formats only extend the prompt.
                while (!dateConflict.Exclude && !dateConflict.ExcludeRemaining && (string.IsNullOrEmpty(date) || !DateTime.TryParse(date, out parsedDate)))
                {
                    // The prompt is rebuilt from the localized text on each pass, so the format
                    // suffixes are not appended twice.
                    string prompt = Localizable.DateOfAssessmentPrompt;
                    if (m_DateFormat != null && m_DateFormat.GetLength(0) > 0)
                    {
                        foreach (string format in m_DateFormat)
                        {
                            // Each format is appended followed by ": ". For { "dd.MM.yyyy" } the
                            // prompt ends in "dd.MM.yyyy: ".
                            prompt = prompt + format + ": ";
                        }
                    }
                    // Abort excludes this and every later row, Cancel drops only this row, and OK
                    // retries the parse with the edited text, so an unparsable entry prompts
                    // again.
                    switch (frmImportConflict.Show(this, dateConflict.Values, prompt, ref date))
                    {
                        case DialogResult.Abort:
                            dateConflict.ExcludeRemaining = true;
                            break;
                        case DialogResult.Cancel:
                            dateConflict.Exclude = true;
                            break;
                        case DialogResult.OK:
                            dateConflict.Values[16] = date;
                            break;
                    }
                }
                dateConflict.Date = date;
                m_ImportConflict.Set();
            }
            else
            {
                // Clamped because a value above Maximum throws on a progress bar.
                if (e.ProgressPercentage < tspbConflict.Maximum)
                {
                    tspbConflict.Value = e.ProgressPercentage;
                }
                else
                {
                    tspbConflict.Value = tspbConflict.Maximum;
                }
                if (e.UserState != null)
                {
                    tsslSteps.Text = e.UserState.ToString();
                }
            }
        }

        /// <summary>
        /// Finish stays disabled while any conflict pair remains. A cancelled run closes the form,
        /// and so does a failed one once its error is shown. The worker is no longer busy by then,
        /// so FormClosing does not ask again.
        /// </summary>
        private void bgwConvertLanlador_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                MessageBox.Show(e.Error.Message, Localizable.DatabaseError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                Close();
            }
            else if (!e.Cancelled)
            {
                tspbConflict.Value = tspbConflict.Maximum;
                // Binding the two conflict tables fills both grids row by row in table order,
                // which the index-based selection and scroll sync rely on.
                dgvExisting.DataSource = m_LanladorDatabaseConflicts;
                dgvImported.DataSource = m_InputDataConflicts;
                // Enabled only when no conflict rows are left. RowsAdded and RowsRemoved keep this
                // rule in sync.
                btnFinish.Enabled = dgvImported.Rows.Count <= 0;
                btnRename.Enabled = dgvImported.Rows.Count > 0;
                btnOverwrite.Enabled = dgvImported.Rows.Count > 0;
                btnIgnore.Enabled = dgvImported.Rows.Count > 0;
                if (m_LanladorDatabaseConflicts.Rows.Count > 0)
                {
                    MessageBox.Show(Localizable.DataImportConflictsMessage, Localizable.DataImportConflictsTitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    tsslSteps.Text = string.Format(CultureInfo.CurrentCulture, Localizable.DataImportStep3Formatted, m_LanladorDatabaseConflicts.Rows.Count);
                    tspbConflict.Value = (int)((float)m_InputDataConflicts.Rows.Count / (float)m_ConflictCount * (float)tspbConflict.Maximum);
                }
                else
                {
                    tsslSteps.Text = Localizable.DataImportStagingFinished;
                    tspbConflict.Value = tspbConflict.Maximum;
                }
            }
            else
            {
                Close();
            }
        }

        /// <summary>
        /// Runs on the worker thread. It stages the selected range, then sorts the staged rows into
        /// m_NewRecords (action "create") or into the paired conflict tables for IDs already in the
        /// database.
        /// </summary>
        private void convertArcFlash(int firstRecord, int lastRecord)
        {
            if (!bgwConvertLanlador.CancellationPending)
            {
                List<string> eqpids = new List<string>();
                // eqpids is filled in m_LanladorDatabase.Rows order, so IndexOf on it gives the
                // matching row index.
                foreach (DataRow row in m_LanladorDatabase.Rows)
                {
                    eqpids.Add((string)row["equipmentid"]);
                }
                // Both conflict tables get ArcFlashConflictID as column 0, followed by the full
                // equipment schema. Rows are always added to and removed from both in lockstep, so
                // row n of one pairs with row n of the other. removeConflicts and the grid
                // selection sync depend on this.
                m_InputDataConflicts = new DataTable("InputDataConflicts");
                m_LanladorDatabaseConflicts = new DataTable("LanladorDatabaseConflicts");
                m_InputDataConflicts.Columns.Add("ArcFlashConflictID", typeof(int));
                m_LanladorDatabaseConflicts.Columns.Add("ArcFlashConflictID", typeof(int));
                // Staging must run before the conflict columns are copied, because m_InputData is
                // created inside buildNewArcFlashRecords.
                buildNewArcFlashRecords(firstRecord, lastRecord);
                foreach (DataColumn column in m_InputData.Columns)
                {
                    m_InputDataConflicts.Columns.Add(column.ColumnName, column.DataType);
                    m_LanladorDatabaseConflicts.Columns.Add(column.ColumnName, column.DataType);
                    // MaxLength is carried over so both conflict tables keep the same column
                    // limits as the staged rows.
                    m_InputDataConflicts.Columns[column.ColumnName].MaxLength = column.MaxLength;
                    m_LanladorDatabaseConflicts.Columns[column.ColumnName].MaxLength = column.MaxLength;
                }
                m_InputDataConflicts.PrimaryKey = new DataColumn[1] { m_InputDataConflicts.Columns[0] };
                m_LanladorDatabaseConflicts.PrimaryKey = new DataColumn[1] { m_LanladorDatabaseConflicts.Columns[0] };
                // With 200 staged rows stepSize is 20, so step goes up at records 20, 40, 60 and
                // so on.
                double stepSize = (double)m_InputData.Rows.Count / 10.0;
                int step = 1;
                int recordNumber = 1;
                m_NewRecords = m_LanladorDatabase.Clone();
                // The action column comes after the cloned equipment columns, so it is the last
                // column. Rename and Overwrite fill every other slot by position and set action by
                // name.
                m_NewRecords.Columns.Add("action");
                foreach (DataRow inputRow in m_InputData.Rows)
                {
                    if (bgwConvertLanlador.CancellationPending)
                    {
                        break;
                    }
                    // Example: record 50 of 200 reports 25.
                    int progress = (int)((float)recordNumber / (float)m_InputData.Rows.Count * 100f);
                    bgwConvertLanlador.ReportProgress(progress, string.Format(CultureInfo.CurrentCulture, Localizable.DataImportStep2Formatted, recordNumber, m_InputData.Rows.Count));
                    // step advances each time a tenth of the staged rows has been processed.
                    if (recordNumber++ >= stepSize * (double)step)
                    {
                        step++;
                    }
                    try
                    {
                        // An ID not yet in the database becomes a plain create. Anything else
                        // becomes a conflict pair for the user to resolve.
                        if (!eqpids.Contains((string)inputRow["equipmentid"]))
                        {
                            // ItemArray has one fewer value than m_NewRecords has columns, so the
                            // action cell starts empty and is set on the next line.
                            m_NewRecords.Rows.Add(inputRow.ItemArray);
                            m_NewRecords.Rows[m_NewRecords.Rows.Count - 1]["action"] = "create";
                            continue;
                        }
                        // The first conflict gets 2556, the second 2557, and so on. This number is
                        // the shared key of the pair in both conflict tables.
                        m_ConflictCount++;
                        DataRow existingRow = null;
                        // eqpids.IndexOf gives the position of the database row with this ID.
                        if (m_LanladorDatabase.Rows.Count > 0 && m_LanladorDatabase.Rows[eqpids.IndexOf((string)inputRow["equipmentid"])] != null)
                        {
                            existingRow = m_LanladorDatabase.Rows[eqpids.IndexOf((string)inputRow["equipmentid"])];
                        }
                        else
                        {
                            existingRow = m_InputData.Rows[eqpids.IndexOf((string)inputRow["equipmentid"])];
                        }
                        // One buffer holds both rows of the pair. Slot 0 keeps the shared conflict
                        // ID. Rows.Add copies the values, so overwriting slots 1.. with the input
                        // row afterwards leaves the existing-row copy intact.
                        object[] conflictValues = new object[existingRow.ItemArray.Length + 1];
                        conflictValues[0] = m_ConflictCount;
                        existingRow.ItemArray.CopyTo(conflictValues, 1);
                        m_LanladorDatabaseConflicts.Rows.Add(conflictValues);
                        inputRow.ItemArray.CopyTo(conflictValues, 1);
                        m_InputDataConflicts.Rows.Add(conflictValues);
                    }
                    catch (Exception ex)
                    {
                        // An error on one row is shown through the UI thread and the loop moves on
                        // to the next row.
                        Invoke(m_ShowMessageBox, ex.Message);
                    }
                }
            }
            if (!bgwConvertLanlador.CancellationPending)
            {
                // Plain progress with a non-null state, so the UI thread shows this text in
                // tsslSteps.
                bgwConvertLanlador.ReportProgress(100, "(3/3) Resolve Conflicts");
            }
        }

        /// <summary>
        /// Target of m_ShowMessageBox, which worker code reaches through Invoke. MessageBox here is
        /// the proxy property defined near the end of the class.
        /// </summary>
        private void ShowMessageBox(string message)
        {
            MessageBox.Show(message);
        }

        /// <summary>
        /// Column names and values pair by position. The language ID comes from the current
        /// language, not from the staged row.
        /// </summary>
        private void buildArcFlashInsertionString(DataRow dr, cQueryBuilder myQueryBuilder, out string[] colNames, out object[] values)
        {
            colNames = new string[18]
            {
                "equipmentid",
                "hazard_risk_category",
                "incident_energy",
                "arc_flash_protection_boundary",
                "vac",
                "vac_condition",
                "limited",
                "restricted",
                "prohibited",
                "comments",
                "min_arc_rating_ppe",
                "project",
                "language_id",
                "is_ac",
                "working_distance",
                "date_of_assessment",
                "danger_level",
                "show_category"
            };
            values = new object[18]
            {
                dr["equipmentid"],
                dr["hazard_risk_category"],
                dr["incident_energy"],
                dr["arc_flash_protection_boundary"],
                dr["vac"],
                dr["vac_condition"],
                dr["limited"],
                dr["restricted"],
                dr["prohibited"],
                dr["comments"],
                dr["min_arc_rating_ppe"],
                dr["project"],
                m_MainControl.GetLanguageID(m_CurrentLanguage),
                dr["is_ac"],
                dr["working_distance"],
                dr["date_of_assessment"],
                dr["danger_level"],
                dr["show_category"]
            };
            // Clearing first leaves only the parameterized equipment insert in the builder.
            // CommitNewRecords passes its text, with colNames and values, to ParameterizedQuery.
            myQueryBuilder.Clear();
            myQueryBuilder.AddParameterizedInsert("equipment", colNames);
        }

        /// <summary>
        /// Looks up both IDs with one select filtered on both keys, then inserts the pair into the
        /// link table. No row found means no insert, and errors are swallowed.
        /// </summary>
        private void InsertIntoTransitionTable(string firstTableKey, string firstTableName, string firstTableIdField, string firstTableKeyField, string secondTableKey, string secondTableName, string secondTableIdField, string secondTableKeyField, string transitionTableName, cQueryBuilder myQueryBuilder, iDBManager manager)
        {
            myQueryBuilder.Clear();
            // Selects one ID column from each table, filtered below by each table's own key field.
            myQueryBuilder.AddColumn(firstTableName, firstTableIdField);
            myQueryBuilder.AddColumn(secondTableName, secondTableIdField);
            cQueryExpressionNode firstKeyNode = new cQueryExpressionNode
            {
                Symbol =
                {
                    Value = firstTableKey,
                    Type = ExpressionType.STRING
                }
            };
            cQueryExpression newExpression = new cQueryExpression();
            newExpression.Root = newExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), newExpression.BuildTableNode(firstTableName, firstTableKeyField), firstKeyNode);
            myQueryBuilder.AddWhere("and", newExpression);
            cQueryExpressionNode secondKeyNode = new cQueryExpressionNode
            {
                Symbol =
                {
                    Type = ExpressionType.STRING,
                    Value = secondTableKey
                }
            };
            newExpression.Root = newExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), newExpression.BuildTableNode(secondTableName, secondTableKeyField), secondKeyNode);
            myQueryBuilder.AddWhere("and", newExpression);
            try
            {
                Hashtable ids = manager.SingleRowQueryHT(myQueryBuilder.ToString());
                myQueryBuilder.Clear();
                if (ids != null)
                {
                    // Both values are read from the hashtable by field name, so the ID field names
                    // must match the columns the select returned.
                    myQueryBuilder.AddInsertField(transitionTableName, firstTableIdField, ids[firstTableIdField]);
                    myQueryBuilder.AddInsertField(transitionTableName, secondTableIdField, ids[secondTableIdField]);
                    manager.NonQuery(myQueryBuilder.ToString());
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Stages a renamed copy of each selected imported row under a new ID. The pair leaves the
        /// conflict list only when a new ID was actually stored.
        /// </summary>
        private void btnRename_Click(object sender, EventArgs e)
        {
            // The guard tests dgvExisting while the loop reads dgvImported. The selection sync
            // keeps the two selections paired row for row.
            if (dgvExisting.SelectedRows.Count <= 0)
            {
                MessageBox.Show(Localizable.SelectRowBeforeRenameMessage, Localizable.SelectRowBeforeTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            new cAccessQueryBuilder();
            List<DataGridViewRow> failedRows = new List<DataGridViewRow>();
            List<DataGridViewRow> renamedRows = new List<DataGridViewRow>();
            foreach (DataGridViewRow selectedRow in dgvImported.SelectedRows)
            {
                int conflictId = 0;
                string originalId = string.Empty;
                string newId = string.Empty;
                try
                {
                    // Cell 0 is ArcFlashConflictID, the shared key used with Rows.Find on both
                    // conflict tables.
                    conflictId = (int)selectedRow.Cells[0].Value;
                    // Column 2 is equipmentid, because column 0 is ArcFlashConflictID and column 1
                    // is the equipment table's key column.
                    originalId = (string)m_LanladorDatabaseConflicts.Rows.Find(conflictId)[2];
                    newId = (string)selectedRow.Cells[2].Value;
                    // values holds the imported row without its conflict ID, for display in the
                    // prompt.
                    object[] values = new object[m_InputDataConflicts.Rows.Find(conflictId).ItemArray.Length - 1];
                    for (int i = 1; i < m_InputDataConflicts.Rows.Find(conflictId).ItemArray.Length - 1; i++)
                    {
                        values[i - 1] = m_InputDataConflicts.Rows.Find(conflictId).ItemArray[i];
                    }
                    DialogResult dialogResult = DialogResult.None;
                    string filterExpression = null;
                    // Prompts again while the ID is empty, unchanged, or already used in the
                    // database, in the staged new records or among pending imports. Apostrophes
                    // are doubled for the filter syntax.
                    do
                    {
                        dialogResult = frmImportConflict.Show(this, values, Localizable.InputNewIdPrompt, ref newId);
                        // newId ?? string.Empty keeps the filter text well formed when the dialog
                        // hands back a null ID.
                        filterExpression = string.Format(CultureInfo.InvariantCulture, "equipmentid='{0}'", (newId ?? string.Empty).Replace("'", "''"));
                    }
                    while (dialogResult == DialogResult.OK && (newId == originalId || string.IsNullOrEmpty(newId) || m_LanladorDatabase.Select(filterExpression).Length != 0 || m_NewRecords.Select(filterExpression).Length != 0 || m_InputDataConflicts.Select(filterExpression).Length != 0));
                    if (dialogResult == DialogResult.Abort)
                    {
                        // Abort stops processing the remaining selected rows. Cancel skips only
                        // this row.
                        break;
                    }
                    if (dialogResult == DialogResult.Cancel)
                    {
                        continue;
                    }
                    // A new record is staged only when the entered ID differs from the ID
                    // currently in the grid.
                    if (newId != (string)selectedRow.Cells[2].Value)
                    {
                        object[] newRecord = new object[m_NewRecords.Columns.Count];
                        // Grid column 0 is the conflict ID, so each cell moves one slot left. The
                        // last slot is left for the "action" column.
                        for (int j = 1; j < selectedRow.Cells.Count; j++)
                        {
                            newRecord[j - 1] = selectedRow.Cells[j].Value;
                        }
                        m_NewRecords.Rows.Add(newRecord);
                        // The ID is overwritten after the copy, so the renamed record carries
                        // newId while every other value stays as imported.
                        m_NewRecords.Rows[m_NewRecords.Rows.Count - 1]["equipmentid"] = newId;
                        m_NewRecords.Rows[m_NewRecords.Rows.Count - 1]["action"] = "rename";
                        renamedRows.Add(selectedRow);
                    }
                }
                catch
                {
                    if (originalId != string.Empty)
                    {
                        // On failure the imported row's ID is put back, and the row is reported in
                        // the message below.
                        m_InputDataConflicts.Rows.Find(conflictId)[2] = originalId;
                    }
                    failedRows.Add(selectedRow);
                }
            }
            // Removing the renamed pairs changes dgvImported's rows, and its RowsRemoved handler
            // then updates the buttons and the progress bar.
            removeConflicts(renamedRows.ToArray());
            if (failedRows.Count > 0)
            {
                string message = Localizable.DataImportRenameIdMessage;
                foreach (DataGridViewRow row in failedRows)
                {
                    // Failed IDs are listed one per line after the message text.
                    message = message + row.Cells[2].Value + Environment.NewLine;
                }
                MessageBox.Show(message, Localizable.DataImportConflictsTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                dgvExisting.ClearSelection();
                dgvImported.ClearSelection();
            }
        }

        /// <summary>
        /// Reads the database-assigned equipment_id for an equipmentid with a single-column select.
        /// Convert.ToInt32 turns a null scalar into 0.
        /// </summary>
        private int getEquipment_ID(string equipmentid, iLanladorDatabaseManager dbm)
        {
            cQueryBuilder queryBuilder = new cQueryBuilder();
            cQueryExpression expression = new cQueryExpression();
            cQueryExpressionNode node = new cQueryExpressionNode
            {
                Symbol =
                {
                    Value = equipmentid,
                    Type = ExpressionType.STRING
                }
            };
            expression.Root = expression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), expression.BuildTableNode("equipment", "equipmentid"), node);
            queryBuilder.Clear();
            queryBuilder.AddColumn("equipment", "equipment_id");
            queryBuilder.AddWhere("and", expression);
            return Convert.ToInt32(dbm.ScalarQuery(queryBuilder.ToString()), CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Each conflict ID is looked up in the imported table, and the same index is removed from
        /// both tables. This depends on the two tables being kept in lockstep.
        /// </summary>
        private void removeConflicts(DataGridViewRow[] rowsToRemove)
        {
            for (int i = rowsToRemove.Length - 1; i >= 0; i--)
            {
                // Each index is looked up again by conflict ID, so earlier removals do not shift
                // later lookups, and the paired row is removed at that same index.
                int index = m_InputDataConflicts.Rows.IndexOf(m_InputDataConflicts.Rows.Find(rowsToRemove[i].Cells[0].Value));
                m_LanladorDatabaseConflicts.Rows.RemoveAt(index);
                m_InputDataConflicts.Rows.RemoveAt(index);
            }
        }

        /// <summary>
        /// Stages each selected imported row with action "update". At commit, the existing database
        /// row with that ID is deleted before the insert. The selected rows of the two grids pair
        /// up through the selection sync.
        /// </summary>
        private void btnOverwrite_Click(object sender, EventArgs e)
        {
            if (dgvExisting.SelectedRows.Count <= 0)
            {
                MessageBox.Show(Localizable.SelectRowBeforeOverwriteMessage, Localizable.SelectRowBeforeTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            new cAccessQueryBuilder();
            List<DataGridViewRow> resolvedRows = new List<DataGridViewRow>();
            foreach (DataGridViewRow selectedRow in dgvImported.SelectedRows)
            {
                // The grid row is copied one slot to the left into m_NewRecords, leaving the
                // action cell empty until the next step sets it.
                object[] newRecord = new object[m_NewRecords.Columns.Count];
                for (int i = 1; i < selectedRow.Cells.Count; i++)
                {
                    newRecord[i - 1] = selectedRow.Cells[i].Value;
                }
                m_NewRecords.Rows.Add(newRecord);
                m_NewRecords.Rows[m_NewRecords.Rows.Count - 1]["action"] = "update";
                resolvedRows.Add(selectedRow);
            }
            removeConflicts(resolvedRows.ToArray());
            dgvExisting.ClearSelection();
            dgvImported.ClearSelection();
        }

        /// <summary>
        /// A header click (RowIndex -1) sorts dgvExisting by the same column index, which works
        /// because both conflict grids share one column layout. The direction is the opposite of
        /// dgvImported's current SortOrder.
        /// </summary>
        private void dgvImported_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1)
            {
                if (dgvImported.SortOrder == SortOrder.Ascending)
                {
                    dgvExisting.Sort(dgvExisting.Columns[e.ColumnIndex], ListSortDirection.Descending);
                }
                else
                {
                    dgvExisting.Sort(dgvExisting.Columns[e.ColumnIndex], ListSortDirection.Ascending);
                }
            }
        }

        /// <summary>
        /// Mirror of dgvImported_CellClick, sorting dgvImported when a header of dgvExisting is
        /// clicked.
        /// </summary>
        private void dgvExisting_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1)
            {
                if (dgvExisting.SortOrder == SortOrder.Ascending)
                {
                    dgvImported.Sort(dgvImported.Columns[e.ColumnIndex], ListSortDirection.Descending);
                }
                else
                {
                    dgvImported.Sort(dgvImported.Columns[e.ColumnIndex], ListSortDirection.Ascending);
                }
            }
        }

        private void dgvImported_SelectionChanged(object sender, EventArgs e)
        {
            // Changing the other grid's selection raises its own SelectionChanged. The flag stops
            // the two handlers from calling each other back and forth. Rows are paired by index.
            if (!m_Selecting)
            {
                m_Selecting = true;
                dgvExisting.ClearSelection();
                foreach (DataGridViewRow selectedRow in dgvImported.SelectedRows)
                {
                    if (dgvImported.Rows.Contains(selectedRow) && dgvExisting.Rows.Count > selectedRow.Index)
                    {
                        dgvExisting.Rows[selectedRow.Index].Selected = true;
                    }
                }
                // Also aligns the first visible row, but only when that index exists in the other
                // grid and this grid has a visible row.
                if (dgvExisting.Rows.Count > dgvImported.FirstDisplayedScrollingRowIndex && dgvImported.FirstDisplayedScrollingRowIndex >= 0)
                {
                    dgvExisting.FirstDisplayedScrollingRowIndex = dgvImported.FirstDisplayedScrollingRowIndex;
                }
                m_Selecting = false;
            }
        }

        /// <summary>
        /// Mirror of dgvImported_SelectionChanged, driven from the existing-rows grid.
        /// </summary>
        private void dgvExisting_SelectionChanged(object sender, EventArgs e)
        {
            if (!m_Selecting)
            {
                m_Selecting = true;
                dgvImported.ClearSelection();
                foreach (DataGridViewRow selectedRow in dgvExisting.SelectedRows)
                {
                    if (dgvExisting.Rows.Contains(selectedRow) && dgvImported.Rows.Count > selectedRow.Index)
                    {
                        dgvImported.Rows[selectedRow.Index].Selected = true;
                    }
                }
                if (dgvImported.Rows.Count > dgvExisting.FirstDisplayedScrollingRowIndex && dgvExisting.FirstDisplayedScrollingRowIndex >= 0)
                {
                    dgvImported.FirstDisplayedScrollingRowIndex = dgvExisting.FirstDisplayedScrollingRowIndex;
                }
                m_Selecting = false;
            }
        }

        /// <summary>
        /// Returns early while the grid has no visible rows, when FirstDisplayedScrollingRowIndex
        /// is -1.
        /// </summary>
        private void dgvImported_Scroll(object sender, ScrollEventArgs e)
        {
            if (dgvImported.FirstDisplayedScrollingRowIndex <= -1)
            {
                return;
            }
            // Setting the other grid's offset raises that grid's Scroll event. The flag alternates
            // so that echo only flips it back instead of bouncing. The first scroll event after a
            // reset therefore only arms the flag.
            if (m_Scroll)
            {
                m_Scroll = false;
                dgvExisting.HorizontalScrollingOffset = dgvImported.HorizontalScrollingOffset;
                if (!MonoSupport.IsRunningOnMono)
                {
                    dgvExisting.FirstDisplayedScrollingRowIndex = dgvImported.FirstDisplayedScrollingRowIndex;
                    return;
                }
                // On Mono, rows are aligned by setting the grid's private vertical scroll bar
                // through reflection. If the field is not found, vertical position is not synced.
                FieldInfo field = typeof(DataGridView).GetField("verticalScrollBar", BindingFlags.Instance | BindingFlags.NonPublic);
                if (field != null)
                {
                    VScrollBar vScrollBar = (VScrollBar)field.GetValue(dgvExisting);
                    vScrollBar.Value = dgvImported.VerticalScrollingOffset;
                }
            }
            else
            {
                m_Scroll = true;
            }
        }

        /// <summary>
        /// Mirror of dgvImported_Scroll, with the roles of the two grids swapped.
        /// </summary>
        private void dgvExisting_Scroll(object sender, ScrollEventArgs e)
        {
            if (dgvExisting.FirstDisplayedScrollingRowIndex <= -1)
            {
                return;
            }
            if (m_Scroll)
            {
                m_Scroll = false;
                dgvImported.HorizontalScrollingOffset = dgvExisting.HorizontalScrollingOffset;
                if (!MonoSupport.IsRunningOnMono)
                {
                    dgvImported.FirstDisplayedScrollingRowIndex = dgvExisting.FirstDisplayedScrollingRowIndex;
                    return;
                }
                FieldInfo field = typeof(DataGridView).GetField("verticalScrollBar", BindingFlags.Instance | BindingFlags.NonPublic);
                if (field != null)
                {
                    VScrollBar vScrollBar = (VScrollBar)field.GetValue(dgvImported);
                    vScrollBar.Value = dgvExisting.VerticalScrollingOffset;
                }
            }
            else
            {
                m_Scroll = true;
            }
        }

        private void dgvImported_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            btnFinish.Enabled = dgvImported.Rows.Count <= 0;
            btnRename.Enabled = dgvImported.Rows.Count > 0;
            btnOverwrite.Enabled = dgvImported.Rows.Count > 0;
            btnIgnore.Enabled = dgvImported.Rows.Count > 0;
            if (m_LanladorDatabaseConflicts.Rows.Count > 0)
            {
                tsslSteps.Text = string.Format(CultureInfo.CurrentCulture, Localizable.DataImportStep3Formatted, m_LanladorDatabaseConflicts.Rows.Count);
                // Fraction of conflicts resolved. With 10 found (count 2565) and 4 left, (10 - 4)
                // / 10 gives 60% of Maximum. The Rows.Count > 0 guard implies at least one
                // conflict was found, so the divisor is never zero here.
                tspbConflict.Value = (int)((float)(m_ConflictCount - 2555 - m_InputDataConflicts.Rows.Count) / (float)(m_ConflictCount - 2555) * (float)tspbConflict.Maximum);
            }
            else
            {
                tsslSteps.Text = Localizable.DataImportStagingFinished;
                tspbConflict.Value = tspbConflict.Maximum;
            }
        }

        /// <summary>
        /// Applies the same rules as dgvImported_RowsAdded. This one runs after Rename, Overwrite
        /// and Ignore remove pairs.
        /// </summary>
        private void dgvImported_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            btnFinish.Enabled = dgvImported.Rows.Count <= 0;
            btnRename.Enabled = dgvImported.Rows.Count > 0;
            btnOverwrite.Enabled = dgvImported.Rows.Count > 0;
            btnIgnore.Enabled = dgvImported.Rows.Count > 0;
            // The null check lets this run before any staging has created the conflict tables.
            if (m_LanladorDatabaseConflicts != null && m_LanladorDatabaseConflicts.Rows.Count > 0)
            {
                tsslSteps.Text = string.Format(CultureInfo.CurrentCulture, Localizable.DataImportStep3Formatted, m_LanladorDatabaseConflicts.Rows.Count);
                tspbConflict.Value = (int)((float)(m_ConflictCount - 2555 - m_InputDataConflicts.Rows.Count) / (float)(m_ConflictCount - 2555) * (float)tspbConflict.Maximum);
            }
            else
            {
                tsslSteps.Text = Localizable.DataImportStagingFinished;
                tspbConflict.Value = tspbConflict.Maximum;
            }
        }

        /// <summary>
        /// Drops the selected pairs without staging anything, so the database row stays as it is
        /// and the imported row is not written.
        /// </summary>
        private void btnIgnore_Click(object sender, EventArgs e)
        {
            if (dgvImported.SelectedRows.Count > 0)
            {
                DataGridViewRow[] rows = new DataGridViewRow[dgvImported.SelectedRows.Count];
                // Copied to an array first because removing rows changes the live SelectedRows
                // collection.
                dgvImported.SelectedRows.CopyTo(rows, 0);
                removeConflicts(rows);
                dgvExisting.ClearSelection();
                dgvImported.ClearSelection();
            }
            else
            {
                MessageBox.Show(Localizable.SelectRowBeforeIgnoreMessage, Localizable.SelectRowBeforeTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Closing is refused while either worker is busy. Yes only requests cancellation, and the
        /// form closes when the worker finishes. A running load thread is aborted and this close is
        /// refused.
        /// </summary>
        private void frmPickDataSource_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (bgwCommitRecords.IsBusy)
            {
                // IsBusy is tested again after the prompt, because the worker may have finished
                // while the message box was open.
                if (MessageBox.Show(Localizable.AbortCommitMessage, Localizable.AbortCommitTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes && bgwCommitRecords.IsBusy)
                {
                    bgwCommitRecords.CancelAsync();
                }
                e.Cancel = true;
            }
            else if (bgwConvertLanlador.IsBusy)
            {
                if (MessageBox.Show(Localizable.AbortImportMessage, Localizable.AbortImportTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                {
                    // Tested again for the same reason: the staging run may have ended during the
                    // prompt.
                    if (bgwConvertLanlador.IsBusy)
                    {
                        bgwConvertLanlador.CancelAsync();
                    }
                    // Releases a worker blocked on a conflict prompt so it can see the cancel
                    // request.
                    m_ImportConflict.Set();
                }
                e.Cancel = true;
            }
            else
            {
                if (m_LoadThread != null && m_LoadThread.IsAlive)
                {
                    if (m_LoadThread.IsAlive)
                    {
                        m_LoadThread.Abort();
                    }
                    e.Cancel = true;
                    return;
                }
                // Leaving with unresolved pairs or with staged but uncommitted records needs a
                // confirmation.
                if (tcLanladorImport.SelectedTab == tpConflicts && m_LanladorDatabaseConflicts.Rows.Count > 0)
                {
                    if (MessageBox.Show(Localizable.AbortUnresolvedConflictsMessage, Localizable.AbortUnresolvedConflictsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
                    {
                        e.Cancel = true;
                    }
                }
                else if (tcLanladorImport.SelectedTab == tpConflicts && m_NewRecords != null && m_NewRecords.Rows.Count > 0)
                {
                    if (MessageBox.Show(Localizable.AbortUnfinishedImportMessage, Localizable.AbortUnfinishedImportTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
                    {
                        e.Cancel = true;
                    }
                }
            }
        }

        /// <summary>
        /// Records the tab being left, so Selecting can decide which step's checks apply.
        /// </summary>
        private void tcLanladorImport_Deselecting(object sender, TabControlCancelEventArgs e)
        {
            m_PrevTab = e.TabPage;
        }

        /// <summary>
        /// m_PrevTab was set in Deselecting, which fires before Selecting. Leaving each step checks
        /// that step's own preconditions.
        /// </summary>
        private void tcLanladorImport_Selecting(object sender, TabControlCancelEventArgs e)
        {
            if (m_PrevTab == tpPickSource)
            {
                // An empty DataSource means no file or connection has been picked yet.
                if (m_DataSource == null || string.IsNullOrEmpty(m_DataSource.DataSource))
                {
                    MessageBox.Show(Localizable.SpecifyDataFileMessage, Localizable.SpecifyDataFileTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    e.Cancel = true;
                }
            }
            else if (m_PrevTab == tpPickColumns)
            {
                // Going back to the source tab needs no mapping check.
                if (e.TabPage == tpPickSource)
                {
                    return;
                }
                if (string.IsNullOrEmpty(txtEquipmentid.Text))
                {
                    MessageBox.Show(Localizable.SpecifyEquipmentIdFieldError, Localizable.SelectColumnsErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    txtEquipmentid.Select();
                    e.Cancel = true;
                }
                else if (e.TabPage == tpImport)
                {
                    // Same range and first-record preview as btnNextTab_Click, so a move made by
                    // clicking the tab header gets the same setup.
                    txtStart.Text = "1";
                    txtEnd.Text = m_DataSource.Data.Rows.Count.ToString(CultureInfo.InvariantCulture);
                    navigateFirst();
                }
            }
            else if (m_PrevTab == tpImport)
            {
                if (e.TabPage == tpConflicts)
                {
                    // Staging starts during the tab switch, before the conflicts page is shown.
                    startConvertArcFlash();
                }
            }
            else if (m_PrevTab == tpConflicts)
            {
                // Leaving the conflicts tab is refused while pairs remain or while either worker
                // is running.
                if (m_LanladorDatabaseConflicts != null && m_LanladorDatabaseConflicts.Rows.Count > 0)
                {
                    MessageBox.Show(Localizable.UnresolvedConflictsMessage, Localizable.UnresolvedConflictsTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    e.Cancel = true;
                }
                else if (bgwConvertLanlador.IsBusy)
                {
                    MessageBox.Show(Localizable.ImportingDataMessage, Localizable.ImportingDataTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    e.Cancel = true;
                }
                else if (bgwCommitRecords.IsBusy)
                {
                    MessageBox.Show(Localizable.CommittingDataMessage, Localizable.CommittingDataTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    e.Cancel = true;
                }
            }
            // Clicking a tab header may go back any distance but forward only one step. From tab
            // 0, clicking tab 2 is refused with a message naming tab 1.
            if (!e.Cancel && e.TabPageIndex < tcLanladorImport.TabPages.Count && e.TabPageIndex > tcLanladorImport.TabPages.IndexOf(m_PrevTab) + 1)
            {
                MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Localizable.UseNextTabFormatted, tcLanladorImport.TabPages[tcLanladorImport.TabPages.IndexOf(m_PrevTab) + 1].Text), Localizable.OutOfOrderError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Setting DialogResult closes the modal form. By then the worker is idle, so FormClosing
        /// does not ask about the commit again.
        /// </summary>
        private void bgwCommitRecords_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                // The commit was rolled back, so nothing of the import was written.
                MessageBox.Show(e.Error.Message, Localizable.DatabaseError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                base.DialogResult = DialogResult.Cancel;
            }
            else if (!e.Cancelled)
            {
                tsslSteps.Text = Localizable.CommitFinished;
                tspbConflict.Value = tspbConflict.Maximum;
                base.DialogResult = DialogResult.OK;
            }
            else
            {
                // The cancel message reports how many records were started before the cancel took
                // effect.
                tsslSteps.Text = string.Format(CultureInfo.CurrentCulture, Localizable.CommitCancelledFormatted, CommitRecordCount);
                base.DialogResult = DialogResult.Cancel;
            }
        }

        /// <summary>
        /// UserState is always the status string from CommitNewRecords, and the percentage arrives
        /// already scaled to the bar's Maximum.
        /// </summary>
        private void bgwCommitRecords_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            tsslSteps.Text = e.UserState.ToString();
            tspbConflict.Value = e.ProgressPercentage;
        }

        private void bgwCommitRecords_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                CommitNewRecords();
            }
            catch
            {
                // A failed commit keeps none of its records and leaves no transaction open.
                m_MainControl.LanladorDataManager.RollbackTransaction();
                throw;
            }
        }

        /// <summary>
        /// Writes all staged records inside one transaction. m_CommitRecordCount counts the records
        /// started, for the cancel message.
        /// </summary>
        private void CommitNewRecords()
        {
            // The SQL here comes from cSQLiteQueryBuilder, while the reads done when the import
            // tab opens used cAccessQueryBuilder.
            cQueryBuilder queryBuilder = new cSQLiteQueryBuilder();
            queryBuilder.Clear();
            // BeginTransaction comes before the first write, so every delete and insert below
            // belongs to the one transaction.
            m_MainControl.LanladorDataManager.BeginTransaction();
            m_CommitRecordCount = 0;
            foreach (DataRow row in m_NewRecords.Rows)
            {
                if (bgwCommitRecords.CancellationPending)
                {
                    break;
                }
                m_CommitRecordCount++;
                // Scaled to the progress bar's Maximum. With Maximum 100, record 3 of 12 reports
                // 25.
                bgwCommitRecords.ReportProgress((int)((float)m_CommitRecordCount / (float)m_NewRecords.Rows.Count * (float)tspbConflict.Maximum), string.Format(CultureInfo.CurrentCulture, Localizable.CommitingRecordFormatted, m_CommitRecordCount, m_NewRecords.Rows.Count));
                // For an overwrite, the existing database row is deleted first by equipmentid,
                // which is column 1 of the staged row.
                if (row["action"].ToString() == "update")
                {
                    cQueryExpression expression = new cQueryExpression();
                    new cQueryExpression();
                    cQueryExpressionNode node = new cQueryExpressionNode
                    {
                        Symbol =
                        {
                            Value = (string)row[1],
                            Type = ExpressionType.STRING
                        }
                    };
                    expression.Root = expression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), expression.BuildTableNode("equipment", "equipmentid"), node);
                    queryBuilder.Clear();
                    queryBuilder.AddDelete("equipment");
                    queryBuilder.AddWhere("and", expression);
                    m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                    queryBuilder.Clear();
                }
                // Normalizes is_ac to 1 or 0. DBNull counts as AC. "0", "no" and the like count as
                // DC.
                if (row["is_ac"] is DBNull || checkChkString(Convert.ToString(row["is_ac"], CultureInfo.InvariantCulture)))
                {
                    row["is_ac"] = 1;
                }
                else
                {
                    row["is_ac"] = 0;
                }
                string[] colNames = null;
                object[] values = null;
                buildArcFlashInsertionString(row, queryBuilder, out colNames, out values);
                // Values go in as parameters and match colNames by position.
                m_MainControl.LanladorDataManager.ParameterizedQuery(queryBuilder.ToString(), colNames, values);
                // The database assigns equipment_id on insert, so it is read back by equipmentid
                // before the PPE links are written.
                int equipmentId = getEquipment_ID((string)row["equipmentid"], m_MainControl.LanladorDataManager);
                // Staged links are found by the staged key, which is the source row index from
                // buildNewArcFlashRecords.
                DataRow[] ppeRows = m_NewRecords_Equipment_PPE.Select("equipment_id = " + Convert.ToString(row["equipment_id"], CultureInfo.InvariantCulture));
                // Each staged link becomes one equipment_ppe row under the new database ID.
                foreach (DataRow ppeRow in ppeRows)
                {
                    queryBuilder.Clear();
                    queryBuilder.AddInsertField("equipment_ppe", "equipment_id", equipmentId);
                    queryBuilder.AddInsertField("equipment_ppe", "ppe_id", Convert.ToInt32(ppeRow["ppe_id"], CultureInfo.InvariantCulture));
                    m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                }
            }
            // Runs after a cancel as well, so records written before the break are kept.
            m_MainControl.LanladorDataManager.CommitTransaction();
            // Emptied so the unfinished-import question in FormClosing no longer applies.
            m_NewRecords.Clear();
        }

        private void btnDateFormat_Click(object sender, EventArgs e)
        {
            frmImportDateFormat dateFormatForm = new frmImportDateFormat();
            Random random = new Random((int)DateTime.Now.Ticks);
            if (dtpDate.Text != string.Empty)
            {
                // Random.Next(count) picks a row in 0..count-1, so the format dialog shows a real
                // sample value.
                dateFormatForm.OriginalDate = getTextBoxValue(random.Next(m_DataSource.Data.Rows.Count), dtpDate, 40);
            }
            else
            {
                dateFormatForm.OriginalDate = DateTime.Now.ToShortDateString();
            }
            // The dialog opens with the current culture and formats, and only OK replaces them. An
            // empty or null format list sends parsing back to the culture-based path.
            dateFormatForm.DateTimeCulture = m_DateCultureInfo;
            dateFormatForm.DateTimeFormat = m_DateFormat;
            if (dateFormatForm.ShowDialog() == DialogResult.OK)
            {
                m_DateFormat = dateFormatForm.DateTimeFormat;
                m_DateCultureInfo = dateFormatForm.DateTimeCulture;
            }
        }

        /// <summary>
        /// MaxLength limits only typing. Text set from code can be longer, so an over-long mapped
        /// value turns the field label red.
        /// </summary>
        private void checkSetForecolor(TextBox limitedText, Label limitedLabel)
        {
            if (limitedText.Text.Length > limitedText.MaxLength)
            {
                limitedLabel.ForeColor = Color.Red;
                ttTips.SetToolTip(limitedLabel, string.Format(CultureInfo.CurrentCulture, Localizable.MaxFieldLengthExceededFormatted, limitedText.MaxLength.ToString(CultureInfo.InvariantCulture)));
            }
            else
            {
                limitedLabel.ForeColor = Color.Black;
            }
        }

        /// <summary>
        /// Wired to txtPPECategoryMapped, so it flags the minimum arc rating label.
        /// </summary>
        private void txtMinArcRatingPPEMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtPPECategoryMapped, lblMinArcRatingPPEMapped);
        }

        /// <summary>
        /// Same length check as checkSetForecolor, but without setting a tooltip.
        /// </summary>
        private void txtCategoryMapped_TextChanged(object sender, EventArgs e)
        {
            if (txtCategoryMapped.Text.Length > txtCategoryMapped.MaxLength)
            {
                lblFlashHazCatMapped.ForeColor = Color.Red;
            }
            else
            {
                lblFlashHazCatMapped.ForeColor = Color.Black;
            }
        }

        private void txtRatingMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtRatingMapped, lblIncidentEnergyMapped);
        }

        private void txtWorkingDistanceMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtWorkingDistanceMapped, lblIncidentEnergyAtMapped);
        }

        private void txtBoundaryMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtBoundaryMapped, lblFlashProtBoundaryMapped);
        }

        private void txtVacMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtVacMapped, lblVacShockMapped);
        }

        /// <summary>
        /// The condition box reports on lblVacShockMapped, the same label the voltage box uses.
        /// </summary>
        private void txtConditionMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtConditionMapped, lblVacShockMapped);
        }

        private void txtLimitedMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtLimitedMapped, lblLimAppBoundaryMapped);
        }

        private void txtRestrictedMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtRestrictedMapped, lblResAppBoundaryMapped);
        }

        private void txtProhibitedMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtProhibitedMapped, lblProhAppBoundaryMapped);
        }

        private void txtEquipmentidMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtEquipmentidMapped, lblEquipmentIDMapped);
        }

        private void txtProjectMapped_TextChanged(object sender, EventArgs e)
        {
            checkSetForecolor(txtProjectMapped, lblProjectMapped);
        }

        /// <summary>
        /// Hides System.Windows.Forms.MessageBox inside this class, so every MessageBox.Show call
        /// here goes through the proxy. It is created on first use.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (m_MessageBoxProxy == null)
                {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }

        /// <summary>
        /// The components container owns ttTips, so disposing it also releases the tooltip.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the four tab pages in the order source, columns, import, conflicts, and wires the
        /// events the wizard depends on. These include the tab control's Deselecting, Selecting and
        /// SelectedIndexChanged, the drag events of the source mapping boxes, TextChanged on the
        /// preview boxes, and the conflict grids' click, scroll and selection events. Only
        /// dgvImported gets RowsAdded and RowsRemoved. ControlBox starts off here, and Load turns
        /// it on for tall screens.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(oblavia.frmPickDataSource));
            this.dgvDataSource = new System.Windows.Forms.DataGridView();
            this.lblTableSheet = new System.Windows.Forms.Label();
            this.cbTable = new System.Windows.Forms.ComboBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.tcLanladorImport = new System.Windows.Forms.TabControl();
            this.tpPickSource = new System.Windows.Forms.TabPage();
            this.lblSourceInstructions = new System.Windows.Forms.Label();
            this.lvDataTypes = new System.Windows.Forms.ListView();
            this.tpPickColumns = new System.Windows.Forms.TabPage();
            this.btnClear = new System.Windows.Forms.Button();
            this.lbColumns = new System.Windows.Forms.ListBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnDateFormat = new System.Windows.Forms.Button();
            this.txtDangerLevel = new System.Windows.Forms.TextBox();
            this.dtpDate = new System.Windows.Forms.TextBox();
            this.lblDateOfAssessment = new System.Windows.Forms.Label();
            this.lblIncidentEnergyAt = new System.Windows.Forms.Label();
            this.txtPPECategory = new System.Windows.Forms.TextBox();
            this.lblVdcShock = new System.Windows.Forms.Label();
            this.txtVdc = new System.Windows.Forms.TextBox();
            this.pPPE = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.lblProject = new System.Windows.Forms.Label();
            this.txtProject = new System.Windows.Forms.TextBox();
            this.pbSymbol = new System.Windows.Forms.PictureBox();
            this.txtRestricted = new System.Windows.Forms.TextBox();
            this.txtBoundary = new System.Windows.Forms.TextBox();
            this.lblEquipmentID = new System.Windows.Forms.Label();
            this.txtCondition = new System.Windows.Forms.TextBox();
            this.txtLimited = new System.Windows.Forms.TextBox();
            this.txtRating = new System.Windows.Forms.TextBox();
            this.txtCategory = new System.Windows.Forms.TextBox();
            this.lblResAppBoundary = new System.Windows.Forms.Label();
            this.lblShockProtection = new System.Windows.Forms.Label();
            this.lblFlashProtBoundary = new System.Windows.Forms.Label();
            this.lblFlashProtection = new System.Windows.Forms.Label();
            this.lblIncidentEnergy = new System.Windows.Forms.Label();
            this.lblFlashHazCat = new System.Windows.Forms.Label();
            this.lblLimAppBoundary = new System.Windows.Forms.Label();
            this.lblProhAppBoundary = new System.Windows.Forms.Label();
            this.txtVac = new System.Windows.Forms.TextBox();
            this.lblVacShock = new System.Windows.Forms.Label();
            this.txtEquipmentid = new System.Windows.Forms.TextBox();
            this.lblPPEChecks = new System.Windows.Forms.Label();
            this.lblHeading = new System.Windows.Forms.Label();
            this.txtWorkingDistance = new System.Windows.Forms.TextBox();
            this.tpImport = new System.Windows.Forms.TabPage();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtEnd = new System.Windows.Forms.TextBox();
            this.txtStart = new System.Windows.Forms.TextBox();
            this.ssReview = new System.Windows.Forms.StatusStrip();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnFirst = new System.Windows.Forms.ToolStripButton();
            this.btnPrev = new System.Windows.Forms.ToolStripButton();
            this.btnNext = new System.Windows.Forms.ToolStripButton();
            this.btnLast = new System.Windows.Forms.ToolStripButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.dtpDateMapped = new System.Windows.Forms.DateTimePicker();
            this.lblDateOfAssessmentMapped = new System.Windows.Forms.Label();
            this.lblIncidentEnergyAtMapped = new System.Windows.Forms.Label();
            this.txtPPECategoryMapped = new System.Windows.Forms.TextBox();
            this.clbPPE = new System.Windows.Forms.CheckedListBox();
            this.txtProjectMapped = new System.Windows.Forms.TextBox();
            this.txtEquipmentidMapped = new System.Windows.Forms.TextBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.lblProhAppBoundaryMapped = new System.Windows.Forms.Label();
            this.lblProjectMapped = new System.Windows.Forms.Label();
            this.txtRestrictedMapped = new System.Windows.Forms.TextBox();
            this.txtBoundaryMapped = new System.Windows.Forms.TextBox();
            this.lblEquipmentIDMapped = new System.Windows.Forms.Label();
            this.txtConditionMapped = new System.Windows.Forms.TextBox();
            this.txtLimitedMapped = new System.Windows.Forms.TextBox();
            this.txtCategoryMapped = new System.Windows.Forms.TextBox();
            this.lblResAppBoundaryMapped = new System.Windows.Forms.Label();
            this.lblShockProtectionMapped = new System.Windows.Forms.Label();
            this.lblFlashProtBoundaryMapped = new System.Windows.Forms.Label();
            this.lblFlashProtectionMapped = new System.Windows.Forms.Label();
            this.lblIncidentEnergyMapped = new System.Windows.Forms.Label();
            this.lblFlashHazCatMapped = new System.Windows.Forms.Label();
            this.lblLimAppBoundaryMapped = new System.Windows.Forms.Label();
            this.lblHeadingMapped = new System.Windows.Forms.Label();
            this.txtVacMapped = new System.Windows.Forms.TextBox();
            this.lblVacShockMapped = new System.Windows.Forms.Label();
            this.lblPPEChecksMapped = new System.Windows.Forms.Label();
            this.lblDangerMapped = new System.Windows.Forms.Label();
            this.txtWorkingDistanceMapped = new System.Windows.Forms.TextBox();
            this.txtRatingMapped = new System.Windows.Forms.TextBox();
            this.tpConflicts = new System.Windows.Forms.TabPage();
            this.ssConflict = new System.Windows.Forms.StatusStrip();
            this.tspbConflict = new System.Windows.Forms.ToolStripProgressBar();
            this.tsslSteps = new System.Windows.Forms.ToolStripStatusLabel();
            this.btnIgnore = new System.Windows.Forms.Button();
            this.lblImport = new System.Windows.Forms.Label();
            this.lblExisting = new System.Windows.Forms.Label();
            this.btnOverwrite = new System.Windows.Forms.Button();
            this.btnRename = new System.Windows.Forms.Button();
            this.dgvImported = new DataGridViewEx();
            this.dgvExisting = new DataGridViewEx();
            this.lblMinArcRatingPPEMapped = new System.Windows.Forms.Label();
            this.txtProhibitedMapped = new System.Windows.Forms.TextBox();
            this.lblMinArcRatingPPE = new System.Windows.Forms.Label();
            this.txtProhibited = new System.Windows.Forms.TextBox();
            this.btnNextTab = new System.Windows.Forms.Button();
            this.btnPrevTab = new System.Windows.Forms.Button();
            this.btnFinish = new System.Windows.Forms.Button();
            this.bgwConvertLanlador = new System.ComponentModel.BackgroundWorker();
            this.ttTips = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.dgvDataSource)).BeginInit();
            this.tcLanladorImport.SuspendLayout();
            this.tpPickSource.SuspendLayout();
            this.tpPickColumns.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).BeginInit();
            this.tpImport.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.tpConflicts.SuspendLayout();
            this.ssConflict.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvImported)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvExisting)).BeginInit();
            this.SuspendLayout();
            // 
            // dgvDataSource
            // 
            this.dgvDataSource.AllowUserToAddRows = false;
            this.dgvDataSource.AllowUserToDeleteRows = false;
            this.dgvDataSource.AllowUserToResizeRows = false;
            resources.ApplyResources(this.dgvDataSource, "dgvDataSource");
            this.dgvDataSource.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvDataSource.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvDataSource.Name = "dgvDataSource";
            this.dgvDataSource.ReadOnly = true;
            this.dgvDataSource.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.ttTips.SetToolTip(this.dgvDataSource, resources.GetString("dgvDataSource.ToolTip"));
            // 
            // lblTableSheet
            // 
            resources.ApplyResources(this.lblTableSheet, "lblTableSheet");
            this.lblTableSheet.Name = "lblTableSheet";
            // 
            // cbTable
            // 
            this.cbTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbTable.FormattingEnabled = true;
            resources.ApplyResources(this.cbTable, "cbTable");
            this.cbTable.Name = "cbTable";
            this.cbTable.SelectedIndexChanged += new System.EventHandler(this.cbTable_SelectedIndexChanged);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // tcLanladorImport
            // 
            this.tcLanladorImport.Controls.Add(this.tpPickSource);
            this.tcLanladorImport.Controls.Add(this.tpPickColumns);
            this.tcLanladorImport.Controls.Add(this.tpImport);
            this.tcLanladorImport.Controls.Add(this.tpConflicts);
            resources.ApplyResources(this.tcLanladorImport, "tcLanladorImport");
            this.tcLanladorImport.Name = "tcLanladorImport";
            this.tcLanladorImport.SelectedIndex = 0;
            this.tcLanladorImport.SelectedIndexChanged += new System.EventHandler(this.tcLanladorImport_SelectedIndexChanged);
            this.tcLanladorImport.Selecting += new System.Windows.Forms.TabControlCancelEventHandler(this.tcLanladorImport_Selecting);
            this.tcLanladorImport.Deselecting += new System.Windows.Forms.TabControlCancelEventHandler(this.tcLanladorImport_Deselecting);
            // 
            // tpPickSource
            // 
            this.tpPickSource.Controls.Add(this.lblSourceInstructions);
            this.tpPickSource.Controls.Add(this.lvDataTypes);
            this.tpPickSource.Controls.Add(this.cbTable);
            this.tpPickSource.Controls.Add(this.lblTableSheet);
            resources.ApplyResources(this.tpPickSource, "tpPickSource");
            this.tpPickSource.Name = "tpPickSource";
            this.tpPickSource.UseVisualStyleBackColor = true;
            // 
            // lblSourceInstructions
            // 
            resources.ApplyResources(this.lblSourceInstructions, "lblSourceInstructions");
            this.lblSourceInstructions.Name = "lblSourceInstructions";
            // 
            // lvDataTypes
            // 
            this.lvDataTypes.Activation = System.Windows.Forms.ItemActivation.TwoClick;
            resources.ApplyResources(this.lvDataTypes, "lvDataTypes");
            this.lvDataTypes.Name = "lvDataTypes";
            this.lvDataTypes.UseCompatibleStateImageBehavior = false;
            this.lvDataTypes.Click += new System.EventHandler(this.lvDataTypes_Click);
            // 
            // tpPickColumns
            // 
            this.tpPickColumns.Controls.Add(this.btnClear);
            this.tpPickColumns.Controls.Add(this.lbColumns);
            this.tpPickColumns.Controls.Add(this.dgvDataSource);
            this.tpPickColumns.Controls.Add(this.panel1);
            resources.ApplyResources(this.tpPickColumns, "tpPickColumns");
            this.tpPickColumns.Name = "tpPickColumns";
            this.tpPickColumns.UseVisualStyleBackColor = true;
            // 
            // btnClear
            // 
            resources.ApplyResources(this.btnClear, "btnClear");
            this.btnClear.Name = "btnClear";
            this.ttTips.SetToolTip(this.btnClear, resources.GetString("btnClear.ToolTip"));
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // lbColumns
            // 
            resources.ApplyResources(this.lbColumns, "lbColumns");
            this.lbColumns.FormattingEnabled = true;
            this.lbColumns.Name = "lbColumns";
            this.ttTips.SetToolTip(this.lbColumns, resources.GetString("lbColumns.ToolTip"));
            this.lbColumns.SelectedIndexChanged += new System.EventHandler(this.lbColumns_SelectedIndexChanged);
            this.lbColumns.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lbColumns_MouseDown);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.btnDateFormat);
            this.panel1.Controls.Add(this.txtDangerLevel);
            this.panel1.Controls.Add(this.dtpDate);
            this.panel1.Controls.Add(this.lblDateOfAssessment);
            this.panel1.Controls.Add(this.lblIncidentEnergyAt);
            this.panel1.Controls.Add(this.txtPPECategory);
            this.panel1.Controls.Add(this.lblVdcShock);
            this.panel1.Controls.Add(this.txtVdc);
            this.panel1.Controls.Add(this.pPPE);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.lblProject);
            this.panel1.Controls.Add(this.txtProject);
            this.panel1.Controls.Add(this.pbSymbol);
            this.panel1.Controls.Add(this.txtRestricted);
            this.panel1.Controls.Add(this.txtBoundary);
            this.panel1.Controls.Add(this.lblEquipmentID);
            this.panel1.Controls.Add(this.txtCondition);
            this.panel1.Controls.Add(this.txtLimited);
            this.panel1.Controls.Add(this.txtRating);
            this.panel1.Controls.Add(this.txtCategory);
            this.panel1.Controls.Add(this.lblResAppBoundary);
            this.panel1.Controls.Add(this.lblShockProtection);
            this.panel1.Controls.Add(this.lblFlashProtBoundary);
            this.panel1.Controls.Add(this.lblFlashProtection);
            this.panel1.Controls.Add(this.lblIncidentEnergy);
            this.panel1.Controls.Add(this.lblFlashHazCat);
            this.panel1.Controls.Add(this.lblLimAppBoundary);
            this.panel1.Controls.Add(this.lblProhAppBoundary);
            this.panel1.Controls.Add(this.txtVac);
            this.panel1.Controls.Add(this.lblVacShock);
            this.panel1.Controls.Add(this.txtEquipmentid);
            this.panel1.Controls.Add(this.lblPPEChecks);
            this.panel1.Controls.Add(this.lblHeading);
            this.panel1.Controls.Add(this.txtWorkingDistance);
            this.panel1.Name = "panel1";
            // 
            // btnDateFormat
            // 
            resources.ApplyResources(this.btnDateFormat, "btnDateFormat");
            this.btnDateFormat.Name = "btnDateFormat";
            this.ttTips.SetToolTip(this.btnDateFormat, resources.GetString("btnDateFormat.ToolTip"));
            this.btnDateFormat.UseVisualStyleBackColor = true;
            this.btnDateFormat.Click += new System.EventHandler(this.btnDateFormat_Click);
            // 
            // txtDangerLevel
            // 
            this.txtDangerLevel.AllowDrop = true;
            resources.ApplyResources(this.txtDangerLevel, "txtDangerLevel");
            this.txtDangerLevel.Name = "txtDangerLevel";
            this.txtDangerLevel.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtDangerLevel.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtDangerLevel.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // dtpDate
            // 
            this.dtpDate.AcceptsReturn = true;
            this.dtpDate.AllowDrop = true;
            this.dtpDate.BackColor = System.Drawing.Color.White;
            this.dtpDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.dtpDate.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.dtpDate, "dtpDate");
            this.dtpDate.ForeColor = System.Drawing.Color.Black;
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.dtpDate.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.dtpDate.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblDateOfAssessment
            // 
            this.lblDateOfAssessment.BackColor = System.Drawing.Color.Transparent;
            this.lblDateOfAssessment.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblDateOfAssessment, "lblDateOfAssessment");
            this.lblDateOfAssessment.ForeColor = System.Drawing.Color.Black;
            this.lblDateOfAssessment.Name = "lblDateOfAssessment";
            // 
            // lblIncidentEnergyAt
            // 
            this.lblIncidentEnergyAt.AutoEllipsis = true;
            this.lblIncidentEnergyAt.BackColor = System.Drawing.Color.Transparent;
            this.lblIncidentEnergyAt.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblIncidentEnergyAt, "lblIncidentEnergyAt");
            this.lblIncidentEnergyAt.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergyAt.Name = "lblIncidentEnergyAt";
            // 
            // txtPPECategory
            // 
            this.txtPPECategory.AcceptsReturn = true;
            this.txtPPECategory.AllowDrop = true;
            this.txtPPECategory.BackColor = System.Drawing.Color.White;
            this.txtPPECategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtPPECategory.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtPPECategory, "txtPPECategory");
            this.txtPPECategory.ForeColor = System.Drawing.Color.Black;
            this.txtPPECategory.Name = "txtPPECategory";
            this.txtPPECategory.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtPPECategory.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtPPECategory.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblVdcShock
            // 
            this.lblVdcShock.AutoEllipsis = true;
            this.lblVdcShock.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblVdcShock, "lblVdcShock");
            this.lblVdcShock.ForeColor = System.Drawing.Color.Black;
            this.lblVdcShock.Name = "lblVdcShock";
            // 
            // txtVdc
            // 
            this.txtVdc.AcceptsReturn = true;
            this.txtVdc.AllowDrop = true;
            this.txtVdc.BackColor = System.Drawing.Color.White;
            this.txtVdc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVdc.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtVdc, "txtVdc");
            this.txtVdc.ForeColor = System.Drawing.Color.Black;
            this.txtVdc.Name = "txtVdc";
            this.txtVdc.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtVdc.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtVdc.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // pPPE
            // 
            resources.ApplyResources(this.pPPE, "pPPE");
            this.pPPE.Name = "pPPE";
            this.ttTips.SetToolTip(this.pPPE, resources.GetString("pPPE.ToolTip"));
            // 
            // label3
            // 
            this.label3.AutoEllipsis = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.label3, "label3");
            this.label3.ForeColor = System.Drawing.Color.Black;
            this.label3.Name = "label3";
            // 
            // lblProject
            // 
            resources.ApplyResources(this.lblProject, "lblProject");
            this.lblProject.Name = "lblProject";
            // 
            // txtProject
            // 
            this.txtProject.AllowDrop = true;
            resources.ApplyResources(this.txtProject, "txtProject");
            this.txtProject.Name = "txtProject";
            this.txtProject.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtProject.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtProject.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // pbSymbol
            // 
            this.pbSymbol.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.pbSymbol, "pbSymbol");
            this.pbSymbol.Name = "pbSymbol";
            this.pbSymbol.TabStop = false;
            // 
            // txtRestricted
            // 
            this.txtRestricted.AcceptsReturn = true;
            this.txtRestricted.AllowDrop = true;
            this.txtRestricted.BackColor = System.Drawing.Color.White;
            this.txtRestricted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRestricted.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtRestricted, "txtRestricted");
            this.txtRestricted.ForeColor = System.Drawing.Color.Black;
            this.txtRestricted.Name = "txtRestricted";
            this.txtRestricted.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtRestricted.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtRestricted.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // txtBoundary
            // 
            this.txtBoundary.AcceptsReturn = true;
            this.txtBoundary.AllowDrop = true;
            this.txtBoundary.BackColor = System.Drawing.Color.White;
            this.txtBoundary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtBoundary.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtBoundary, "txtBoundary");
            this.txtBoundary.ForeColor = System.Drawing.Color.Black;
            this.txtBoundary.Name = "txtBoundary";
            this.txtBoundary.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtBoundary.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtBoundary.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblEquipmentID
            // 
            this.lblEquipmentID.AutoEllipsis = true;
            this.lblEquipmentID.BackColor = System.Drawing.Color.White;
            this.lblEquipmentID.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblEquipmentID, "lblEquipmentID");
            this.lblEquipmentID.ForeColor = System.Drawing.Color.Red;
            this.lblEquipmentID.Name = "lblEquipmentID";
            this.ttTips.SetToolTip(this.lblEquipmentID, resources.GetString("lblEquipmentID.ToolTip"));
            // 
            // txtCondition
            // 
            this.txtCondition.AcceptsReturn = true;
            this.txtCondition.AllowDrop = true;
            this.txtCondition.BackColor = System.Drawing.Color.White;
            this.txtCondition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCondition.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtCondition, "txtCondition");
            this.txtCondition.ForeColor = System.Drawing.Color.Black;
            this.txtCondition.Name = "txtCondition";
            this.txtCondition.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtCondition.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtCondition.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // txtLimited
            // 
            this.txtLimited.AcceptsReturn = true;
            this.txtLimited.AllowDrop = true;
            this.txtLimited.BackColor = System.Drawing.Color.White;
            this.txtLimited.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtLimited.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtLimited, "txtLimited");
            this.txtLimited.ForeColor = System.Drawing.Color.Black;
            this.txtLimited.Name = "txtLimited";
            this.txtLimited.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtLimited.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtLimited.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // txtRating
            // 
            this.txtRating.AcceptsReturn = true;
            this.txtRating.AllowDrop = true;
            this.txtRating.BackColor = System.Drawing.Color.White;
            this.txtRating.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRating.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtRating, "txtRating");
            this.txtRating.ForeColor = System.Drawing.Color.Black;
            this.txtRating.Name = "txtRating";
            this.txtRating.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtRating.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtRating.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // txtCategory
            // 
            this.txtCategory.AcceptsReturn = true;
            this.txtCategory.AllowDrop = true;
            this.txtCategory.BackColor = System.Drawing.Color.White;
            this.txtCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCategory.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtCategory, "txtCategory");
            this.txtCategory.ForeColor = System.Drawing.Color.Black;
            this.txtCategory.Name = "txtCategory";
            this.txtCategory.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtCategory.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtCategory.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblResAppBoundary
            // 
            this.lblResAppBoundary.AutoEllipsis = true;
            this.lblResAppBoundary.BackColor = System.Drawing.Color.Transparent;
            this.lblResAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblResAppBoundary, "lblResAppBoundary");
            this.lblResAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblResAppBoundary.Name = "lblResAppBoundary";
            // 
            // lblShockProtection
            // 
            resources.ApplyResources(this.lblShockProtection, "lblShockProtection");
            this.lblShockProtection.BackColor = System.Drawing.Color.Transparent;
            this.lblShockProtection.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblShockProtection.ForeColor = System.Drawing.Color.Black;
            this.lblShockProtection.Name = "lblShockProtection";
            // 
            // lblFlashProtBoundary
            // 
            this.lblFlashProtBoundary.AutoEllipsis = true;
            this.lblFlashProtBoundary.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashProtBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblFlashProtBoundary, "lblFlashProtBoundary");
            this.lblFlashProtBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtBoundary.Name = "lblFlashProtBoundary";
            // 
            // lblFlashProtection
            // 
            resources.ApplyResources(this.lblFlashProtection, "lblFlashProtection");
            this.lblFlashProtection.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashProtection.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblFlashProtection.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtection.Name = "lblFlashProtection";
            // 
            // lblIncidentEnergy
            // 
            this.lblIncidentEnergy.AutoEllipsis = true;
            this.lblIncidentEnergy.BackColor = System.Drawing.Color.Transparent;
            this.lblIncidentEnergy.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblIncidentEnergy, "lblIncidentEnergy");
            this.lblIncidentEnergy.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergy.Name = "lblIncidentEnergy";
            // 
            // lblFlashHazCat
            // 
            this.lblFlashHazCat.AutoEllipsis = true;
            this.lblFlashHazCat.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashHazCat.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblFlashHazCat, "lblFlashHazCat");
            this.lblFlashHazCat.ForeColor = System.Drawing.Color.Black;
            this.lblFlashHazCat.Name = "lblFlashHazCat";
            // 
            // lblLimAppBoundary
            // 
            this.lblLimAppBoundary.AutoEllipsis = true;
            this.lblLimAppBoundary.BackColor = System.Drawing.Color.Transparent;
            this.lblLimAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblLimAppBoundary, "lblLimAppBoundary");
            this.lblLimAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblLimAppBoundary.Name = "lblLimAppBoundary";
            // 
            // lblProhAppBoundary
            // 
            this.lblProhAppBoundary.AutoEllipsis = true;
            this.lblProhAppBoundary.BackColor = System.Drawing.Color.Transparent;
            this.lblProhAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblProhAppBoundary, "lblProhAppBoundary");
            this.lblProhAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblProhAppBoundary.Name = "lblProhAppBoundary";
            // 
            // txtVac
            // 
            this.txtVac.AcceptsReturn = true;
            this.txtVac.AllowDrop = true;
            this.txtVac.BackColor = System.Drawing.Color.White;
            this.txtVac.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVac.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtVac, "txtVac");
            this.txtVac.ForeColor = System.Drawing.Color.Black;
            this.txtVac.Name = "txtVac";
            this.txtVac.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtVac.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtVac.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblVacShock
            // 
            this.lblVacShock.AutoEllipsis = true;
            this.lblVacShock.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblVacShock, "lblVacShock");
            this.lblVacShock.ForeColor = System.Drawing.Color.Black;
            this.lblVacShock.Name = "lblVacShock";
            // 
            // txtEquipmentid
            // 
            this.txtEquipmentid.AcceptsReturn = true;
            this.txtEquipmentid.AllowDrop = true;
            this.txtEquipmentid.BackColor = System.Drawing.Color.White;
            this.txtEquipmentid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtEquipmentid.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtEquipmentid, "txtEquipmentid");
            this.txtEquipmentid.ForeColor = System.Drawing.Color.Black;
            this.txtEquipmentid.Name = "txtEquipmentid";
            this.ttTips.SetToolTip(this.txtEquipmentid, resources.GetString("txtEquipmentid.ToolTip"));
            this.txtEquipmentid.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtEquipmentid.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtEquipmentid.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // lblPPEChecks
            // 
            resources.ApplyResources(this.lblPPEChecks, "lblPPEChecks");
            this.lblPPEChecks.BackColor = System.Drawing.Color.White;
            this.lblPPEChecks.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblPPEChecks.ForeColor = System.Drawing.Color.Black;
            this.lblPPEChecks.Name = "lblPPEChecks";
            // 
            // lblHeading
            // 
            this.lblHeading.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblHeading, "lblHeading");
            this.lblHeading.Name = "lblHeading";
            this.lblHeading.UseMnemonic = false;
            // 
            // txtWorkingDistance
            // 
            this.txtWorkingDistance.AcceptsReturn = true;
            this.txtWorkingDistance.AllowDrop = true;
            this.txtWorkingDistance.BackColor = System.Drawing.Color.White;
            this.txtWorkingDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtWorkingDistance.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtWorkingDistance, "txtWorkingDistance");
            this.txtWorkingDistance.ForeColor = System.Drawing.Color.Black;
            this.txtWorkingDistance.Name = "txtWorkingDistance";
            this.txtWorkingDistance.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtWorkingDistance.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtWorkingDistance.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // tpImport
            // 
            this.tpImport.Controls.Add(this.label2);
            this.tpImport.Controls.Add(this.label1);
            this.tpImport.Controls.Add(this.txtEnd);
            this.tpImport.Controls.Add(this.txtStart);
            this.tpImport.Controls.Add(this.ssReview);
            this.tpImport.Controls.Add(this.toolStrip1);
            this.tpImport.Controls.Add(this.panel2);
            resources.ApplyResources(this.tpImport, "tpImport");
            this.tpImport.Name = "tpImport";
            this.tpImport.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // txtEnd
            // 
            resources.ApplyResources(this.txtEnd, "txtEnd");
            this.txtEnd.Name = "txtEnd";
            this.ttTips.SetToolTip(this.txtEnd, resources.GetString("txtEnd.ToolTip"));
            // 
            // txtStart
            // 
            resources.ApplyResources(this.txtStart, "txtStart");
            this.txtStart.Name = "txtStart";
            this.ttTips.SetToolTip(this.txtStart, resources.GetString("txtStart.ToolTip"));
            // 
            // ssReview
            // 
            resources.ApplyResources(this.ssReview, "ssReview");
            this.ssReview.Name = "ssReview";
            this.ssReview.SizingGrip = false;
            // 
            // toolStrip1
            // 
            resources.ApplyResources(this.toolStrip1, "toolStrip1");
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnFirst,
            this.btnPrev,
            this.btnNext,
            this.btnLast});
            this.toolStrip1.Name = "toolStrip1";
            // 
            // btnFirst
            // 
            this.btnFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnFirst, "btnFirst");
            this.btnFirst.Name = "btnFirst";
            this.btnFirst.Click += new System.EventHandler(this.btnFirst_Click);
            // 
            // btnPrev
            // 
            this.btnPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnPrev, "btnPrev");
            this.btnPrev.Name = "btnPrev";
            this.btnPrev.Click += new System.EventHandler(this.btnPrev_Click);
            // 
            // btnNext
            // 
            this.btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnNext, "btnNext");
            this.btnNext.Name = "btnNext";
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnLast
            // 
            this.btnLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnLast, "btnLast");
            this.btnLast.Name = "btnLast";
            this.btnLast.Click += new System.EventHandler(this.btnLast_Click);
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Controls.Add(this.dtpDateMapped);
            this.panel2.Controls.Add(this.lblDateOfAssessmentMapped);
            this.panel2.Controls.Add(this.lblIncidentEnergyAtMapped);
            this.panel2.Controls.Add(this.txtPPECategoryMapped);
            this.panel2.Controls.Add(this.clbPPE);
            this.panel2.Controls.Add(this.txtProjectMapped);
            this.panel2.Controls.Add(this.txtEquipmentidMapped);
            this.panel2.Controls.Add(this.pictureBox2);
            this.panel2.Controls.Add(this.lblProhAppBoundaryMapped);
            this.panel2.Controls.Add(this.lblProjectMapped);
            this.panel2.Controls.Add(this.txtRestrictedMapped);
            this.panel2.Controls.Add(this.txtBoundaryMapped);
            this.panel2.Controls.Add(this.lblEquipmentIDMapped);
            this.panel2.Controls.Add(this.txtConditionMapped);
            this.panel2.Controls.Add(this.txtLimitedMapped);
            this.panel2.Controls.Add(this.txtCategoryMapped);
            this.panel2.Controls.Add(this.lblResAppBoundaryMapped);
            this.panel2.Controls.Add(this.lblShockProtectionMapped);
            this.panel2.Controls.Add(this.lblFlashProtBoundaryMapped);
            this.panel2.Controls.Add(this.lblFlashProtectionMapped);
            this.panel2.Controls.Add(this.lblIncidentEnergyMapped);
            this.panel2.Controls.Add(this.lblFlashHazCatMapped);
            this.panel2.Controls.Add(this.lblLimAppBoundaryMapped);
            this.panel2.Controls.Add(this.lblHeadingMapped);
            this.panel2.Controls.Add(this.txtVacMapped);
            this.panel2.Controls.Add(this.lblVacShockMapped);
            this.panel2.Controls.Add(this.lblPPEChecksMapped);
            this.panel2.Controls.Add(this.lblDangerMapped);
            this.panel2.Controls.Add(this.txtWorkingDistanceMapped);
            this.panel2.Controls.Add(this.txtRatingMapped);
            this.panel2.Name = "panel2";
            this.ttTips.SetToolTip(this.panel2, resources.GetString("panel2.ToolTip"));
            // 
            // dtpDateMapped
            // 
            resources.ApplyResources(this.dtpDateMapped, "dtpDateMapped");
            this.dtpDateMapped.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpDateMapped.Name = "dtpDateMapped";
            // 
            // lblDateOfAssessmentMapped
            // 
            this.lblDateOfAssessmentMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblDateOfAssessmentMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblDateOfAssessmentMapped, "lblDateOfAssessmentMapped");
            this.lblDateOfAssessmentMapped.ForeColor = System.Drawing.Color.Black;
            this.lblDateOfAssessmentMapped.Name = "lblDateOfAssessmentMapped";
            // 
            // lblIncidentEnergyAtMapped
            // 
            this.lblIncidentEnergyAtMapped.AutoEllipsis = true;
            this.lblIncidentEnergyAtMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblIncidentEnergyAtMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblIncidentEnergyAtMapped, "lblIncidentEnergyAtMapped");
            this.lblIncidentEnergyAtMapped.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergyAtMapped.Name = "lblIncidentEnergyAtMapped";
            // 
            // txtPPECategoryMapped
            // 
            this.txtPPECategoryMapped.AcceptsReturn = true;
            this.txtPPECategoryMapped.AllowDrop = true;
            this.txtPPECategoryMapped.BackColor = System.Drawing.Color.White;
            this.txtPPECategoryMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtPPECategoryMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtPPECategoryMapped, "txtPPECategoryMapped");
            this.txtPPECategoryMapped.ForeColor = System.Drawing.Color.Black;
            this.txtPPECategoryMapped.Name = "txtPPECategoryMapped";
            this.txtPPECategoryMapped.ReadOnly = true;
            this.txtPPECategoryMapped.TextChanged += new System.EventHandler(this.txtMinArcRatingPPEMapped_TextChanged);
            // 
            // clbPPE
            // 
            resources.ApplyResources(this.clbPPE, "clbPPE");
            this.clbPPE.FormattingEnabled = true;
            this.clbPPE.Name = "clbPPE";
            // 
            // txtProjectMapped
            // 
            this.txtProjectMapped.AcceptsReturn = true;
            this.txtProjectMapped.AllowDrop = true;
            this.txtProjectMapped.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.txtProjectMapped, "txtProjectMapped");
            this.txtProjectMapped.ForeColor = System.Drawing.Color.Black;
            this.txtProjectMapped.Name = "txtProjectMapped";
            this.txtProjectMapped.ReadOnly = true;
            this.txtProjectMapped.TextChanged += new System.EventHandler(this.txtProjectMapped_TextChanged);
            // 
            // txtEquipmentidMapped
            // 
            this.txtEquipmentidMapped.AcceptsReturn = true;
            this.txtEquipmentidMapped.AllowDrop = true;
            this.txtEquipmentidMapped.BackColor = System.Drawing.Color.White;
            this.txtEquipmentidMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtEquipmentidMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtEquipmentidMapped, "txtEquipmentidMapped");
            this.txtEquipmentidMapped.ForeColor = System.Drawing.Color.Black;
            this.txtEquipmentidMapped.Name = "txtEquipmentidMapped";
            this.txtEquipmentidMapped.ReadOnly = true;
            this.txtEquipmentidMapped.TextChanged += new System.EventHandler(this.txtEquipmentidMapped_TextChanged);
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.pictureBox2, "pictureBox2");
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.TabStop = false;
            // 
            // lblProhAppBoundaryMapped
            // 
            this.lblProhAppBoundaryMapped.AutoEllipsis = true;
            this.lblProhAppBoundaryMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblProhAppBoundaryMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblProhAppBoundaryMapped, "lblProhAppBoundaryMapped");
            this.lblProhAppBoundaryMapped.ForeColor = System.Drawing.Color.Black;
            this.lblProhAppBoundaryMapped.Name = "lblProhAppBoundaryMapped";
            // 
            // lblProjectMapped
            // 
            resources.ApplyResources(this.lblProjectMapped, "lblProjectMapped");
            this.lblProjectMapped.Name = "lblProjectMapped";
            // 
            // txtRestrictedMapped
            // 
            this.txtRestrictedMapped.AcceptsReturn = true;
            this.txtRestrictedMapped.AllowDrop = true;
            this.txtRestrictedMapped.BackColor = System.Drawing.Color.White;
            this.txtRestrictedMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRestrictedMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtRestrictedMapped, "txtRestrictedMapped");
            this.txtRestrictedMapped.ForeColor = System.Drawing.Color.Black;
            this.txtRestrictedMapped.Name = "txtRestrictedMapped";
            this.txtRestrictedMapped.ReadOnly = true;
            this.txtRestrictedMapped.TextChanged += new System.EventHandler(this.txtRestrictedMapped_TextChanged);
            // 
            // txtBoundaryMapped
            // 
            this.txtBoundaryMapped.AcceptsReturn = true;
            this.txtBoundaryMapped.AllowDrop = true;
            this.txtBoundaryMapped.BackColor = System.Drawing.Color.White;
            this.txtBoundaryMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtBoundaryMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtBoundaryMapped, "txtBoundaryMapped");
            this.txtBoundaryMapped.ForeColor = System.Drawing.Color.Black;
            this.txtBoundaryMapped.Name = "txtBoundaryMapped";
            this.txtBoundaryMapped.ReadOnly = true;
            this.txtBoundaryMapped.TextChanged += new System.EventHandler(this.txtBoundaryMapped_TextChanged);
            // 
            // lblEquipmentIDMapped
            // 
            this.lblEquipmentIDMapped.AutoEllipsis = true;
            this.lblEquipmentIDMapped.BackColor = System.Drawing.Color.White;
            this.lblEquipmentIDMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblEquipmentIDMapped, "lblEquipmentIDMapped");
            this.lblEquipmentIDMapped.ForeColor = System.Drawing.Color.Black;
            this.lblEquipmentIDMapped.Name = "lblEquipmentIDMapped";
            // 
            // txtConditionMapped
            // 
            this.txtConditionMapped.AcceptsReturn = true;
            this.txtConditionMapped.AllowDrop = true;
            this.txtConditionMapped.BackColor = System.Drawing.Color.White;
            this.txtConditionMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtConditionMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtConditionMapped, "txtConditionMapped");
            this.txtConditionMapped.ForeColor = System.Drawing.Color.Black;
            this.txtConditionMapped.Name = "txtConditionMapped";
            this.txtConditionMapped.ReadOnly = true;
            this.txtConditionMapped.TextChanged += new System.EventHandler(this.txtConditionMapped_TextChanged);
            // 
            // txtLimitedMapped
            // 
            this.txtLimitedMapped.AcceptsReturn = true;
            this.txtLimitedMapped.AllowDrop = true;
            this.txtLimitedMapped.BackColor = System.Drawing.Color.White;
            this.txtLimitedMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtLimitedMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtLimitedMapped, "txtLimitedMapped");
            this.txtLimitedMapped.ForeColor = System.Drawing.Color.Black;
            this.txtLimitedMapped.Name = "txtLimitedMapped";
            this.txtLimitedMapped.ReadOnly = true;
            this.txtLimitedMapped.TextChanged += new System.EventHandler(this.txtLimitedMapped_TextChanged);
            // 
            // txtCategoryMapped
            // 
            this.txtCategoryMapped.AcceptsReturn = true;
            this.txtCategoryMapped.AllowDrop = true;
            this.txtCategoryMapped.BackColor = System.Drawing.Color.White;
            this.txtCategoryMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCategoryMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtCategoryMapped, "txtCategoryMapped");
            this.txtCategoryMapped.ForeColor = System.Drawing.Color.Black;
            this.txtCategoryMapped.Name = "txtCategoryMapped";
            this.txtCategoryMapped.ReadOnly = true;
            this.txtCategoryMapped.TextChanged += new System.EventHandler(this.txtCategoryMapped_TextChanged);
            // 
            // lblResAppBoundaryMapped
            // 
            this.lblResAppBoundaryMapped.AutoEllipsis = true;
            this.lblResAppBoundaryMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblResAppBoundaryMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblResAppBoundaryMapped, "lblResAppBoundaryMapped");
            this.lblResAppBoundaryMapped.ForeColor = System.Drawing.Color.Black;
            this.lblResAppBoundaryMapped.Name = "lblResAppBoundaryMapped";
            // 
            // lblShockProtectionMapped
            // 
            resources.ApplyResources(this.lblShockProtectionMapped, "lblShockProtectionMapped");
            this.lblShockProtectionMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblShockProtectionMapped.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblShockProtectionMapped.ForeColor = System.Drawing.Color.Black;
            this.lblShockProtectionMapped.Name = "lblShockProtectionMapped";
            // 
            // lblFlashProtBoundaryMapped
            // 
            this.lblFlashProtBoundaryMapped.AutoEllipsis = true;
            this.lblFlashProtBoundaryMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashProtBoundaryMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblFlashProtBoundaryMapped, "lblFlashProtBoundaryMapped");
            this.lblFlashProtBoundaryMapped.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtBoundaryMapped.Name = "lblFlashProtBoundaryMapped";
            // 
            // lblFlashProtectionMapped
            // 
            resources.ApplyResources(this.lblFlashProtectionMapped, "lblFlashProtectionMapped");
            this.lblFlashProtectionMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashProtectionMapped.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblFlashProtectionMapped.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtectionMapped.Name = "lblFlashProtectionMapped";
            // 
            // lblIncidentEnergyMapped
            // 
            this.lblIncidentEnergyMapped.AutoEllipsis = true;
            this.lblIncidentEnergyMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblIncidentEnergyMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblIncidentEnergyMapped, "lblIncidentEnergyMapped");
            this.lblIncidentEnergyMapped.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergyMapped.Name = "lblIncidentEnergyMapped";
            // 
            // lblFlashHazCatMapped
            // 
            this.lblFlashHazCatMapped.AutoEllipsis = true;
            this.lblFlashHazCatMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblFlashHazCatMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblFlashHazCatMapped, "lblFlashHazCatMapped");
            this.lblFlashHazCatMapped.ForeColor = System.Drawing.Color.Black;
            this.lblFlashHazCatMapped.Name = "lblFlashHazCatMapped";
            // 
            // lblLimAppBoundaryMapped
            // 
            this.lblLimAppBoundaryMapped.AutoEllipsis = true;
            this.lblLimAppBoundaryMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblLimAppBoundaryMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblLimAppBoundaryMapped, "lblLimAppBoundaryMapped");
            this.lblLimAppBoundaryMapped.ForeColor = System.Drawing.Color.Black;
            this.lblLimAppBoundaryMapped.Name = "lblLimAppBoundaryMapped";
            // 
            // lblHeadingMapped
            // 
            this.lblHeadingMapped.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lblHeadingMapped, "lblHeadingMapped");
            this.lblHeadingMapped.Name = "lblHeadingMapped";
            this.lblHeadingMapped.UseMnemonic = false;
            // 
            // txtVacMapped
            // 
            this.txtVacMapped.AcceptsReturn = true;
            this.txtVacMapped.AllowDrop = true;
            this.txtVacMapped.BackColor = System.Drawing.Color.White;
            this.txtVacMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVacMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtVacMapped, "txtVacMapped");
            this.txtVacMapped.ForeColor = System.Drawing.Color.Black;
            this.txtVacMapped.Name = "txtVacMapped";
            this.txtVacMapped.ReadOnly = true;
            this.txtVacMapped.TextChanged += new System.EventHandler(this.txtVacMapped_TextChanged);
            // 
            // lblVacShockMapped
            // 
            this.lblVacShockMapped.AutoEllipsis = true;
            this.lblVacShockMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblVacShockMapped, "lblVacShockMapped");
            this.lblVacShockMapped.ForeColor = System.Drawing.Color.Black;
            this.lblVacShockMapped.Name = "lblVacShockMapped";
            // 
            // lblPPEChecksMapped
            // 
            resources.ApplyResources(this.lblPPEChecksMapped, "lblPPEChecksMapped");
            this.lblPPEChecksMapped.BackColor = System.Drawing.Color.White;
            this.lblPPEChecksMapped.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblPPEChecksMapped.ForeColor = System.Drawing.Color.Black;
            this.lblPPEChecksMapped.Name = "lblPPEChecksMapped";
            // 
            // lblDangerMapped
            // 
            resources.ApplyResources(this.lblDangerMapped, "lblDangerMapped");
            this.lblDangerMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblDangerMapped.ForeColor = System.Drawing.Color.Black;
            this.lblDangerMapped.Name = "lblDangerMapped";
            // 
            // txtWorkingDistanceMapped
            // 
            this.txtWorkingDistanceMapped.AcceptsReturn = true;
            this.txtWorkingDistanceMapped.AllowDrop = true;
            this.txtWorkingDistanceMapped.BackColor = System.Drawing.Color.White;
            this.txtWorkingDistanceMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtWorkingDistanceMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtWorkingDistanceMapped, "txtWorkingDistanceMapped");
            this.txtWorkingDistanceMapped.ForeColor = System.Drawing.Color.Black;
            this.txtWorkingDistanceMapped.Name = "txtWorkingDistanceMapped";
            this.txtWorkingDistanceMapped.ReadOnly = true;
            this.txtWorkingDistanceMapped.TextChanged += new System.EventHandler(this.txtWorkingDistanceMapped_TextChanged);
            // 
            // txtRatingMapped
            // 
            this.txtRatingMapped.AcceptsReturn = true;
            this.txtRatingMapped.AllowDrop = true;
            this.txtRatingMapped.BackColor = System.Drawing.Color.White;
            this.txtRatingMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRatingMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtRatingMapped, "txtRatingMapped");
            this.txtRatingMapped.ForeColor = System.Drawing.Color.Black;
            this.txtRatingMapped.Name = "txtRatingMapped";
            this.txtRatingMapped.ReadOnly = true;
            this.txtRatingMapped.TextChanged += new System.EventHandler(this.txtRatingMapped_TextChanged);
            // 
            // tpConflicts
            // 
            this.tpConflicts.Controls.Add(this.ssConflict);
            this.tpConflicts.Controls.Add(this.btnIgnore);
            this.tpConflicts.Controls.Add(this.lblImport);
            this.tpConflicts.Controls.Add(this.lblExisting);
            this.tpConflicts.Controls.Add(this.btnOverwrite);
            this.tpConflicts.Controls.Add(this.btnRename);
            this.tpConflicts.Controls.Add(this.dgvImported);
            this.tpConflicts.Controls.Add(this.dgvExisting);
            resources.ApplyResources(this.tpConflicts, "tpConflicts");
            this.tpConflicts.Name = "tpConflicts";
            this.tpConflicts.UseVisualStyleBackColor = true;
            // 
            // ssConflict
            // 
            this.ssConflict.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tspbConflict,
            this.tsslSteps});
            this.ssConflict.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            resources.ApplyResources(this.ssConflict, "ssConflict");
            this.ssConflict.Name = "ssConflict";
            this.ssConflict.SizingGrip = false;
            // 
            // tspbConflict
            // 
            this.tspbConflict.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tspbConflict.Name = "tspbConflict";
            resources.ApplyResources(this.tspbConflict, "tspbConflict");
            // 
            // tsslSteps
            // 
            this.tsslSteps.Name = "tsslSteps";
            resources.ApplyResources(this.tsslSteps, "tsslSteps");
            // 
            // btnIgnore
            // 
            resources.ApplyResources(this.btnIgnore, "btnIgnore");
            this.btnIgnore.Name = "btnIgnore";
            this.ttTips.SetToolTip(this.btnIgnore, resources.GetString("btnIgnore.ToolTip"));
            this.btnIgnore.UseVisualStyleBackColor = true;
            this.btnIgnore.Click += new System.EventHandler(this.btnIgnore_Click);
            // 
            // lblImport
            // 
            resources.ApplyResources(this.lblImport, "lblImport");
            this.lblImport.Name = "lblImport";
            // 
            // lblExisting
            // 
            resources.ApplyResources(this.lblExisting, "lblExisting");
            this.lblExisting.Name = "lblExisting";
            // 
            // btnOverwrite
            // 
            resources.ApplyResources(this.btnOverwrite, "btnOverwrite");
            this.btnOverwrite.Name = "btnOverwrite";
            this.ttTips.SetToolTip(this.btnOverwrite, resources.GetString("btnOverwrite.ToolTip"));
            this.btnOverwrite.UseVisualStyleBackColor = true;
            this.btnOverwrite.Click += new System.EventHandler(this.btnOverwrite_Click);
            // 
            // btnRename
            // 
            resources.ApplyResources(this.btnRename, "btnRename");
            this.btnRename.Name = "btnRename";
            this.ttTips.SetToolTip(this.btnRename, resources.GetString("btnRename.ToolTip"));
            this.btnRename.UseVisualStyleBackColor = true;
            this.btnRename.Click += new System.EventHandler(this.btnRename_Click);
            // 
            // dgvImported
            // 
            this.dgvImported.AllowUserToAddRows = false;
            this.dgvImported.AllowUserToDeleteRows = false;
            this.dgvImported.AllowUserToResizeRows = false;
            this.dgvImported.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvImported.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            resources.ApplyResources(this.dgvImported, "dgvImported");
            this.dgvImported.Name = "dgvImported";
            this.dgvImported.ReadOnly = true;
            this.dgvImported.RowHeadersVisible = false;
            this.dgvImported.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvImported.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvImported_CellClick);
            this.dgvImported.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.dgvImported_RowsAdded);
            this.dgvImported.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.dgvImported_RowsRemoved);
            this.dgvImported.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvImported_Scroll);
            this.dgvImported.SelectionChanged += new System.EventHandler(this.dgvImported_SelectionChanged);
            // 
            // dgvExisting
            // 
            this.dgvExisting.AllowUserToAddRows = false;
            this.dgvExisting.AllowUserToDeleteRows = false;
            this.dgvExisting.AllowUserToResizeRows = false;
            this.dgvExisting.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvExisting.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            resources.ApplyResources(this.dgvExisting, "dgvExisting");
            this.dgvExisting.Name = "dgvExisting";
            this.dgvExisting.ReadOnly = true;
            this.dgvExisting.RowHeadersVisible = false;
            this.dgvExisting.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvExisting.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvExisting_CellClick);
            this.dgvExisting.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgvExisting_Scroll);
            this.dgvExisting.SelectionChanged += new System.EventHandler(this.dgvExisting_SelectionChanged);
            // 
            // lblMinArcRatingPPEMapped
            // 
            this.lblMinArcRatingPPEMapped.AutoEllipsis = true;
            this.lblMinArcRatingPPEMapped.BackColor = System.Drawing.Color.Transparent;
            this.lblMinArcRatingPPEMapped.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblMinArcRatingPPEMapped, "lblMinArcRatingPPEMapped");
            this.lblMinArcRatingPPEMapped.ForeColor = System.Drawing.Color.Black;
            this.lblMinArcRatingPPEMapped.Name = "lblMinArcRatingPPEMapped";
            // 
            // txtProhibitedMapped
            // 
            this.txtProhibitedMapped.AcceptsReturn = true;
            this.txtProhibitedMapped.AllowDrop = true;
            this.txtProhibitedMapped.BackColor = System.Drawing.Color.White;
            this.txtProhibitedMapped.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtProhibitedMapped.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtProhibitedMapped, "txtProhibitedMapped");
            this.txtProhibitedMapped.ForeColor = System.Drawing.Color.Black;
            this.txtProhibitedMapped.Name = "txtProhibitedMapped";
            this.txtProhibitedMapped.ReadOnly = true;
            this.txtProhibitedMapped.TextChanged += new System.EventHandler(this.txtProhibitedMapped_TextChanged);
            // 
            // lblMinArcRatingPPE
            // 
            this.lblMinArcRatingPPE.AutoEllipsis = true;
            this.lblMinArcRatingPPE.BackColor = System.Drawing.Color.Transparent;
            this.lblMinArcRatingPPE.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lblMinArcRatingPPE, "lblMinArcRatingPPE");
            this.lblMinArcRatingPPE.ForeColor = System.Drawing.Color.Black;
            this.lblMinArcRatingPPE.Name = "lblMinArcRatingPPE";
            // 
            // txtProhibited
            // 
            this.txtProhibited.AcceptsReturn = true;
            this.txtProhibited.AllowDrop = true;
            this.txtProhibited.BackColor = System.Drawing.Color.White;
            this.txtProhibited.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtProhibited.Cursor = System.Windows.Forms.Cursors.IBeam;
            resources.ApplyResources(this.txtProhibited, "txtProhibited");
            this.txtProhibited.ForeColor = System.Drawing.Color.Black;
            this.txtProhibited.Name = "txtProhibited";
            this.txtProhibited.DragDrop += new System.Windows.Forms.DragEventHandler(this.txt_DragDrop);
            this.txtProhibited.DragEnter += new System.Windows.Forms.DragEventHandler(this.txt_DragEnter);
            this.txtProhibited.DragOver += new System.Windows.Forms.DragEventHandler(this.txt_DragOver);
            // 
            // btnNextTab
            // 
            resources.ApplyResources(this.btnNextTab, "btnNextTab");
            this.btnNextTab.Name = "btnNextTab";
            this.btnNextTab.UseVisualStyleBackColor = true;
            this.btnNextTab.Click += new System.EventHandler(this.btnNextTab_Click);
            // 
            // btnPrevTab
            // 
            resources.ApplyResources(this.btnPrevTab, "btnPrevTab");
            this.btnPrevTab.Name = "btnPrevTab";
            this.btnPrevTab.UseVisualStyleBackColor = true;
            this.btnPrevTab.Click += new System.EventHandler(this.btnPrevTab_Click);
            // 
            // btnFinish
            // 
            resources.ApplyResources(this.btnFinish, "btnFinish");
            this.btnFinish.Name = "btnFinish";
            this.btnFinish.UseVisualStyleBackColor = true;
            this.btnFinish.Click += new System.EventHandler(this.btnFinish_Click);
            // 
            // bgwConvertLanlador
            // 
            this.bgwConvertLanlador.WorkerReportsProgress = true;
            this.bgwConvertLanlador.WorkerSupportsCancellation = true;
            this.bgwConvertLanlador.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwConvertLanlador_DoWork);
            this.bgwConvertLanlador.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.bgwConvertLanlador_ProgressChanged);
            this.bgwConvertLanlador.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwConvertLanlador_RunWorkerCompleted);
            // 
            // frmPickDataSource
            // 
            resources.ApplyResources(this, "$this");
            this.ControlBox = false;
            this.Controls.Add(this.btnFinish);
            this.Controls.Add(this.btnNextTab);
            this.Controls.Add(this.btnPrevTab);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblMinArcRatingPPEMapped);
            this.Controls.Add(this.tcLanladorImport);
            this.Controls.Add(this.lblMinArcRatingPPE);
            this.Controls.Add(this.txtProhibited);
            this.Controls.Add(this.txtProhibitedMapped);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPickDataSource";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPickDataSource_FormClosing);
            this.Load += new System.EventHandler(this.frmPickDataSource_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvDataSource)).EndInit();
            this.tcLanladorImport.ResumeLayout(false);
            this.tpPickSource.ResumeLayout(false);
            this.tpPickSource.PerformLayout();
            this.tpPickColumns.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).EndInit();
            this.tpImport.ResumeLayout(false);
            this.tpImport.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.tpConflicts.ResumeLayout(false);
            this.tpConflicts.PerformLayout();
            this.ssConflict.ResumeLayout(false);
            this.ssConflict.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvImported)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvExisting)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
