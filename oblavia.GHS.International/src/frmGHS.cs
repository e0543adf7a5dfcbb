/*
 * Shows one product's hazard label at a time from a product table, lets the user edit or create
 * labels, and prints, previews or exports them. The rows of m_ProductIds, seen through a
 * DefaultView that is sorted by name and filtered by searches, form the record list. m_RecordIndex
 * points into that view, and m_GhsLabel holds the label loaded for it. The on-screen preview is
 * one of four template panels built at start-up and chosen by symbol count. Printing loads a print
 * template chosen by print size and symbol count into m_PrintLabel, fills it, and draws it through
 * a PrintDocument. View, Edit and New modes are switched through SetDisplayMode, with save prompts
 * driven by m_IsSaved, and the chosen language supplies m_Strings, from which the number headers
 * and disclaimer come.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using EditModule;
using System.Data;
using System.Drawing;
using oblavia.Ghs.Core;
using System.Xml;
using System.Text;
namespace oblavia.GHS.International
{
    /// <summary>
    /// Works entirely on the single m_GhsLabel. Navigation, search, delete and new replace it. The
    /// batch print methods and PrintDie swap it for each product they print and put the previous
    /// one back afterwards.
    /// </summary>
    public class frmGHS : Form
    {
        /// <summary>
        /// The label currently shown or edited. The edit boxes write into it directly, so it holds
        /// unsaved edits until Save runs or the label is reloaded.
        /// </summary>
        private GhsLabel m_GhsLabel = null;

        /// <summary>
        /// Four preview panels built once, for one to four hazard symbols. m_ViewLabel is whichever
        /// one is currently hosted in pbLabel.
        /// </summary>
        private cPanel m_ViewLabel1, m_ViewLabel2, m_ViewLabel3, m_ViewLabel4, m_ViewLabel;
        /// <summary>
        /// Print layout loaded on demand by ManagePrintLabel. It is kept between prints and
        /// replaced only when the template name it is asked for differs from the panel's Name.
        /// </summary>
        private cPanel m_PrintLabel;

        /// <summary>
        /// Current mode. The SetUp methods change it, and ChangeLanguage, RefreshViewLabelElements
        /// and tsbtnAdvanced_Click branch on it.
        /// </summary>
        private DisplayMode m_DisplayMode;

        private MainControl m_Main;

        private string[] m_Args;
        /// <summary>
        /// SetUpPrintDocument disposes this document and builds a new one before each print,
        /// carrying over only the printer name.
        /// </summary>
        private System.Drawing.Printing.PrintDocument m_PrintDocument;
        /// <summary>
        /// Reset to false each time the print document is rebuilt.
        /// </summary>
        private bool m_PrintFitChecked = false;

        /// <summary>
        /// Element boxes of the hosted preview panel, looked up by control name in SetViewLabel.
        /// They belong to m_ViewLabel and are re-bound whenever the preview panel changes.
        /// </summary>
        private cSwapTextBox ProductIdentifier = null;
        private cSwapTextBox UNNumber = null;
        private cSwapTextBox CASNumber = null;
        private cSwapTextBox ECNumber = null;
        private cSwapTextBox SignalWord = null;
        private cSwapTextBox HazardStatements = null;
        private cSwapTextBox PrecautionaryStatements = null;
        private cSwapTextBox SupplementalInformation = null;
        private cSwapTextBox SupplierIdentification = null;
        private cSwapTextBox Disclaimer = null;
        /// <summary>
        /// Holds the symbol boxes of the current preview. Its Length of 4 is also the symbol limit
        /// used by every validity check in this form.
        /// </summary>
        private cPictureBox[] HazardSymbols = null;

        /// <summary>
        /// Outline panels sized one pixel larger on each side than the supplemental, precautionary
        /// and hazard statement boxes. CheckViewLabelElements adds them to the preview with a red
        /// or gold highlight and a tooltip.
        /// </summary>
        private cTransparentPanel m_SuplInfoBorder;
        private cTransparentPanel m_PStateBorder;
        private cTransparentPanel m_HStateBorder;

        /// <summary>
        /// Product list with ProductId, ProductName, UNNumber, CASNumber and ECNumber columns. Its
        /// DefaultView is the list that navigation, search and RecordTotal work on.
        /// </summary>
        private DataTable m_ProductIds;
        /// <summary>
        /// Localized strings for the selected language. Rows are picked by StringName for the UN,
        /// CAS and EC headers and the disclaimer, and the value is read from Text.
        /// </summary>
        private DataTable m_Strings;
        /// <summary>
        /// Set by BeginPrint and cleared by EndPrint.
        /// </summary>
        private bool m_IsPrinting;
        /// <summary>
        /// True only while PrintPageNormal is drawing for a preview controller.
        /// </summary>
        private bool m_IsPreview;
        private IGhsDatabase m_GhsDatabase;
        /// <summary>
        /// Created lazily by the MessageBox property below.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;
        /// <summary>
        /// Cleared when Edit or New mode is entered, and set again when a save succeeds or the user
        /// declines to save. FormClosing and the mode changes prompt while it is false.
        /// </summary>
        private bool m_IsSaved = true;
        /// <summary>
        /// Copies still to send for printers that get one job per copy; -1 until such a print has
        /// run.
        /// </summary>
        private int m_SpecialCopies = -1;

        /// <summary>
        /// Designer container; disposing it also disposes the ttTips tooltip created with it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label lblHazardStatements;
        private System.Windows.Forms.Label lblPrecaution;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.ComboBox cmbSuppliers;
        protected internal System.Windows.Forms.Button btnEditSuppliers;
        private System.Windows.Forms.TextBox txtCASNumber;
        private System.Windows.Forms.Label lblCASNumber;
        private System.Windows.Forms.Label lblUNNumber;
        private System.Windows.Forms.TextBox txtUNNumber;
        protected internal System.Windows.Forms.Button btnEditHazards;
        private System.Windows.Forms.TextBox txtPrecaution;
        private System.Windows.Forms.Label lblSupplemental;
        private System.Windows.Forms.TextBox txtSupplemental;
        protected internal System.Windows.Forms.Button btnEditPrecaution;
        protected internal System.Windows.Forms.Button btnEditSupplemental;
        private System.Windows.Forms.TextBox txtHazardStatements;
        private System.Windows.Forms.Label lblSupplier;
        private System.Windows.Forms.ToolStrip tsControls;
        private System.Windows.Forms.ToolStripLabel tslblPrintSize;
        private System.Windows.Forms.ToolStripComboBox tscmbPrintSizes;
        private System.Windows.Forms.ToolStripButton tsbtnExport;
        private System.Windows.Forms.ToolStripLabel tslblLanguage;
        private System.Windows.Forms.ToolStripComboBox tscmbLanguages;
        private System.Windows.Forms.ToolStripButton tsbtnAdvanced;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ComboBox cmbSignalWord;
        protected internal System.Windows.Forms.Button btnEditSymbols;
        private System.Windows.Forms.Label lblSignalWord;
        /// <summary>
        /// Tooltip provider for the designer controls. CheckViewLabelElements also uses it for the
        /// outline panels' warning text.
        /// </summary>
        private System.Windows.Forms.ToolTip ttTips;
        private System.Windows.Forms.Label lblNewMessage;
        /// <summary>
        /// Shown when there is no product to display, or when an unsaved label is shown in View
        /// mode.
        /// </summary>
        private System.Windows.Forms.Panel pnlNewMessage;
        private System.Windows.Forms.Label lblClick;
        private System.Windows.Forms.PictureBox pbLabel;
        /// <summary>
        /// Shown instead of label content when the label cannot be displayed. lbInvalids inside it
        /// lists the reasons.
        /// </summary>
        private System.Windows.Forms.Panel pnlWarning;
        private System.Windows.Forms.Label lblWarning;
        private System.Windows.Forms.ListBox lbInvalids;
        private System.Windows.Forms.TextBox txtECNumber;
        private System.Windows.Forms.Label lblECNumber;

        /// <summary>
        /// Index into the filtered, sorted DefaultView, not into Rows, or -1 when there is no
        /// current record. Any change to the filter or the table must reset or recompute it.
        /// </summary>
        private int m_RecordIndex = -1;
        public DisplayMode DisplayMode
        {
            get { return m_DisplayMode; }
        }
        /// <summary>
        /// Needs a loaded label, since it reads m_GhsLabel directly.
        /// </summary>
        public string RecordName
        {
            get { return m_GhsLabel.ProductName; }
        }
        /// <summary>
        /// -1 until a record has been loaded.
        /// </summary>
        public int RecordIndex
        {
            get { return m_RecordIndex; }
        }
        /// <summary>
        /// Counts only the rows that pass the current search filter.
        /// </summary>
        public int RecordTotal
        {
            get { return m_ProductIds.DefaultView.Count; }
        }
        /// <summary>
        /// Maps the selected print size text to a Size whose Width is the longer side and Height
        /// the shorter, each in inches times 100. For example, "4\" x 6\"" gives 600 by 400. Any
        /// other text throws ArgumentException.
        /// </summary>
        public System.Drawing.Size DieSize
        {
            get
            {

                // The multiplication is done in decimal, so 10.5 x 100 is exactly 1050 before
                // Math.Round and Convert.ToInt32.
                if (tscmbPrintSizes.Text == "3\" x 4.5\"")
                    return new System.Drawing.Size(Convert.ToInt32(Math.Round(4.5m * 100m)), Convert.ToInt32(Math.Round(3m * 100m)));
                else if (tscmbPrintSizes.Text == "4\" x 6\"")
                    return new System.Drawing.Size(Convert.ToInt32(Math.Round(6m * 100m)), Convert.ToInt32(Math.Round(4m * 100m)));
                else if (tscmbPrintSizes.Text == "6\" x 9\"")
                    return new System.Drawing.Size(Convert.ToInt32(Math.Round(9m * 100m)), Convert.ToInt32(Math.Round(6m * 100m)));
                else if (tscmbPrintSizes.Text == "8\" x 10.5\"")
                    return new System.Drawing.Size(Convert.ToInt32(Math.Round(10.5m * 100m)), Convert.ToInt32(Math.Round(8m * 100m)));
                else if (tscmbPrintSizes.Text == "9\" x 12\"")
                    return new System.Drawing.Size(Convert.ToInt32(Math.Round(12m * 100m)), Convert.ToInt32(Math.Round(9m * 100m)));
                else
                    throw new ArgumentException();
            }
        }
        /// <summary>
        /// Builds a new RecordCollection from every row of the table, ignoring the search filter,
        /// and sorts it by name using the current culture.
        /// </summary>
        public RecordCollection Records
        {
            get
            {
                RecordCollection records = new RecordCollection();
                foreach (DataRow row in m_ProductIds.Rows)
                {
                    // Columns are read by position (0 id, 1 name, 2 UN, 3 CAS, 4 EC), so the
                    // product table must keep that order, as the fallback table in
                    // InitializeInterface does.
                    GhsDataRecord record = new GhsDataRecord(Convert.ToInt32(row[0], System.Globalization.CultureInfo.InvariantCulture))
                    {
                        Name = row[1].ToString(),
                        UNNumber = row[2].ToString(),
                        CASNumber = row[3].ToString(),
                        ECNumber = row[4].ToString()
                    };
                    records.Add(record);
                }
                // The comparison receives objects, so each one is cast back. Anything that is not
                // a GhsDataRecord throws ArgumentException.
                records.Sort(new Comparison<object>((x, y) =>
                {
                    GhsDataRecord first = x as GhsDataRecord;
                    GhsDataRecord second = y as GhsDataRecord;
                    if (first == null || second == null)
                        throw new ArgumentException();
                    return string.Compare(first.Name, second.Name, StringComparison.CurrentCulture);
                }));
                return records;
            }
        }

        public frmGHS()
            : this(null, null)
        { }
        public frmGHS(MainControl mc)
            : this(mc, null)
        { }
        /// <summary>
        /// The host is stored before InitializeInterface runs, because that method reads m_Main to
        /// decide whether products and languages can be loaded.
        /// </summary>
        public frmGHS(MainControl mc, string[] args)
        {
            m_Args = args;
            m_Main = mc;
            
            InitializeInterface();
            // This sets a static member of GhsLabel, so the precedence rule is shared beyond this
            // form instance.
            GhsLabel.DefaultSymbolsPrecedenceCallback = GhsPrecedenceRules.SymbolsUN;
        }

        /// <summary>
        /// Reloads the product table and clears the record position. No label is loaded here, so a
        /// Go method or a search must follow before a product is shown.
        /// </summary>
        public void ResetGhsProducts()
        {
            //Setting m_ProductIds to GetProducts() because we can use a DataView for filtering.
            m_ProductIds = m_GhsDatabase.GetProducts();
            // Sorting by ProductName also sets the key that DefaultView.Find in SearchDatabase
            // searches on.
            m_ProductIds.DefaultView.Sort = "ProductName ASC";
            // With -1, GoToFirstRecord sees that 0 differs from the index and loads row 0.
            m_RecordIndex = -1;

            if (m_ProductIds.Rows.Count == 0)
                pnlNewMessage.Show();
            else
                pnlNewMessage.Hide();
        }
        /// <summary>
        /// Replaces the language list and selects its first entry. That fires
        /// tscmbLanguages_SelectedIndexChanged, which loads m_Strings, so the database must return
        /// at least one language.
        /// </summary>
        public void ResetGhsLanguages()
        {
            tscmbLanguages.Items.Clear();
            foreach (GhsLanguage language in m_GhsDatabase.GetLanguages())
                tscmbLanguages.Items.Add(language);
            tscmbLanguages.SelectedIndex = 0;
        }

        private void InitializeInterface()
        {
            // EditControls must be filled before HideEditControls walks through it.
            InitializeComponent();
            SetUpEditControls();
            HideEditControls();

            //Let user change language in display mode.
            tscmbLanguages.Enabled = true;
            // The advanced toggle only works in Edit or New mode; SetUpEditMode and SetUpNewMode
            // enable it.
            tsbtnAdvanced.Enabled = false;

            // Only this first document's printer name matters: SetUpPrintDocument replaces the
            // document on the first print.
            m_PrintDocument = new System.Drawing.Printing.PrintDocument();
            m_PrintDocument.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.PrintPageNormal);
            m_PrintDocument.DefaultPageSettings.Landscape = true;
            // Applies the preferred printer saved in settings.
            MonoSupport.AssignPreferredPrinter(m_PrintDocument.PrinterSettings, oblavia.GHS.International.Properties.Settings.Default.preferredprinter);

            // Without a loaded database, an empty table with the same five columns keeps
            // RecordTotal and Records usable, and the whole form is disabled.
            if (m_Main.DatabaseLoaded)
            {
                m_GhsDatabase = m_Main.IGhsDatabase;
                ResetGhsProducts();
                ResetGhsLanguages();
            }
            else
            {
                //AppDB Created and not connected yet
                m_ProductIds = new DataTable();
                m_ProductIds.Columns.Add("ProductId", typeof(int));
                m_ProductIds.Columns.Add("ProductName", typeof(string));
                m_ProductIds.Columns.Add("UNNumber", typeof(int));
                m_ProductIds.Columns.Add("CASNumber", typeof(int));
                m_ProductIds.Columns.Add("ECNumber", typeof(int));

                // SetDatabase only stores a reference; it does not enable the form or load data.
                this.Enabled = false;
            }

            // Selects the second of the five print size entries. DieSize and SelectPrintLabel
            // later compare its text.
            tscmbPrintSizes.SelectedIndex = 1;

            // The previews are always built from the 4x6 templates. Only the print templates
            // follow tscmbPrintSizes.
            m_ViewLabel1 = InitializePreview(Templates.GHS_4x6x1);
            m_ViewLabel2 = InitializePreview(Templates.GHS_4x6x2);
            m_ViewLabel3 = InitializePreview(Templates.GHS_4x6x3);
            m_ViewLabel4 = InitializePreview(Templates.GHS_4x6x4);

            // The border panels and the symbol array must exist before the first SetViewLabel
            // call, which writes into both.
            m_SuplInfoBorder = new cTransparentPanel();
            m_PStateBorder = new cTransparentPanel();
            m_HStateBorder = new cTransparentPanel();
            HazardSymbols = new cPictureBox[4];
        }

        /// <summary>
        /// Deserializes a template at scale 1, hides its highlight and drag-select helpers and the
        /// border of each text element, and shifts the panel so its editing surface sits at the
        /// origin of pbLabel.
        /// </summary>
        private cPanel InitializePreview(byte[] template)
        {
            // OpenTemplate returns null when deserialization fails, so the template bytes must
            // hold a valid panel.
            cPanel pl = OpenTemplate(template);
            pl.CumulativeScale = 1.0f;
            pl.ScaleReset();
            pl.pHighlight.Visible = false;
            pl.pDragSelect.Visible = false;

            //This line prevents the label from aligning itself in the center of the screen when launching the GHS app.
            pl.SetEditingSurface();
            // The negative offsets move the editing surface to the parent's origin. For example, a
            // surface at (40, 25) places the panel at (-40, -25).
            pl.Left = -(pl.EditingSurface.Left);
            pl.Top = -(pl.EditingSurface.Top);

            // Turns off the outline each text element would draw, so only label content shows in
            // the preview.
            foreach (Control c in pl.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).BorderVisible = false;

            return pl;
        }
        /// <summary>
        /// Hosts a different preview panel and re-binds every element field and symbol slot to that
        /// panel's controls by name. It must run before those fields are used for a different
        /// symbol count.
        /// </summary>
        private void SetViewLabel(cPanel viewLabel)
        {
            pbLabel.Controls.Remove(m_ViewLabel);
            m_ViewLabel = viewLabel;
            pbLabel.Controls.Add(m_ViewLabel);

            Rectangle displayRect = pbLabel.DisplayRectangle;
            displayRect.Offset(m_ViewLabel.EditingSurface.Left, m_ViewLabel.EditingSurface.Top);

            ProductIdentifier = (cSwapTextBox)m_ViewLabel.Controls["ProductIdentifier"];
            // txtName takes the product identifier's print font, so it follows the hosted template
            // and any SetFont change.
            txtName.Font = ProductIdentifier.PrintFont;
            UNNumber = (cSwapTextBox)m_ViewLabel.Controls["UNNumber"];
            CASNumber = (cSwapTextBox)m_ViewLabel.Controls["CASNumber"];
            ECNumber = (cSwapTextBox)m_ViewLabel.Controls["ECNumber"];
            SignalWord = (cSwapTextBox)m_ViewLabel.Controls["SignalWord"];
            HazardStatements = (cSwapTextBox)m_ViewLabel.Controls["HazardStatements"];
            // Each border is the element's bounds grown by one pixel per side. For example, a box
            // at (10, 20) sized 100 by 50 gives a border at (9, 19) sized 102 by 52.
            m_HStateBorder.Bounds = new Rectangle(HazardStatements.Left - 1, HazardStatements.Top - 1, HazardStatements.Width + 2, HazardStatements.Height + 2);
            PrecautionaryStatements = (cSwapTextBox)m_ViewLabel.Controls["PrecautionaryStatements"];
            m_PStateBorder.Bounds = new Rectangle(PrecautionaryStatements.Left - 1, PrecautionaryStatements.Top - 1, PrecautionaryStatements.Width + 2, PrecautionaryStatements.Height + 2);
            // The control is named SupplementalInfo on the template, which differs from the field
            // name.
            SupplementalInformation = (cSwapTextBox)m_ViewLabel.Controls["SupplementalInfo"];
            m_SuplInfoBorder.Bounds = new Rectangle(SupplementalInformation.Left - 1, SupplementalInformation.Top - 1, SupplementalInformation.Width + 2, SupplementalInformation.Height + 2);
            SupplierIdentification = (cSwapTextBox)m_ViewLabel.Controls["SupplierIdentification"];
            Disclaimer = (cSwapTextBox)m_ViewLabel.Controls["Disclaimer"];
            // Slots map to HazardSymbol1 to HazardSymbol4. A name the panel lacks yields null, and
            // RefreshViewHazardSymbols and the invalid-label path check for null when clearing or
            // hiding slots.
            HazardSymbols[0] = (cPictureBox)m_ViewLabel.Controls["HazardSymbol1"];
            HazardSymbols[1] = (cPictureBox)m_ViewLabel.Controls["HazardSymbol2"];
            HazardSymbols[2] = (cPictureBox)m_ViewLabel.Controls["HazardSymbol3"];
            HazardSymbols[3] = (cPictureBox)m_ViewLabel.Controls["HazardSymbol4"];
        }
        /// <summary>
        /// A null symbol list or a count of 0 or 1 maps to the one-symbol preview, 2 and 3 to their
        /// own previews, and 4 or more to the four-symbol one. SetViewLabel is skipped when the
        /// preview is already the right one: three symbols while showing m_ViewLabel1 switches to
        /// m_ViewLabel3, and three while showing m_ViewLabel3 changes nothing.
        /// </summary>
        private void SelectViewLabel()
        {
            if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1 && m_ViewLabel != m_ViewLabel1)
                SetViewLabel(m_ViewLabel1);
            else if (m_GhsLabel.HazardSymbols.Count == 2 && m_ViewLabel != m_ViewLabel2)
                SetViewLabel(m_ViewLabel2);
            else if (m_GhsLabel.HazardSymbols.Count == 3 && m_ViewLabel != m_ViewLabel3)
                SetViewLabel(m_ViewLabel3);
            else if (m_GhsLabel.HazardSymbols.Count >= 4 && m_ViewLabel != m_ViewLabel4)
                SetViewLabel(m_ViewLabel4);
        }

        /// <summary>
        /// For a valid label with at most four symbols, adds or removes the three outline panels. A
        /// blank section whose codes lack text in the label's language gets a red outline listing
        /// them, truncated text gets gold (red for hazard statements), and otherwise the outline is
        /// removed. It reads the preview's PrintText and IsTruncated, so it must run after the
        /// preview has been filled.
        /// </summary>
        private void CheckViewLabelElements()
        {
            if (m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority) && m_GhsLabel.HazardSymbols.Count <= HazardSymbols.Length)
            {
                // Hazard statements have no missing-translation check; only truncation is flagged.
                if (HazardStatements.IsTruncated)
                {
                    m_ViewLabel.Controls.Add(m_HStateBorder);
                    m_HStateBorder.BufferVisible = true;
                    m_HStateBorder.HighlightColor = System.Drawing.Color.Red;
                    ttTips.SetToolTip(m_HStateBorder, Localizable.HazardStatementsTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_HStateBorder);
                    ttTips.SetToolTip(m_HStateBorder, string.Empty);
                }

                // The database returns the codes of the label's precautionary statements that have
                // no text in its language.
                List<string> undefinedCodes = m_GhsDatabase.IsPrecautionaryStatementDefined(m_GhsLabel);
                // Red only when the printed text is empty or whitespace-only and at least one code
                // is undefined. Non-blank text with undefined codes falls through to the
                // truncation check.
                if ((string.IsNullOrEmpty(PrecautionaryStatements.PrintText) || System.Text.RegularExpressions.Regex.IsMatch(PrecautionaryStatements.PrintText, "^\\s+$")) && undefinedCodes.Count > 0)
                {
                    // The tooltip is the formatted heading followed by the codes joined with ", ".
                    // For example, codes A, B and C give "A, B, C" with no trailing separator.
                    StringBuilder tipText = new StringBuilder();
                    tipText.AppendFormat(oblavia.Ghs.Core.Localizable.MissingTranslationFormatted, "Precautionary Statements", m_GhsLabel.Language.Name);
                    for (int i = 0; i < undefinedCodes.Count; i++)
                    {
                        if (i != undefinedCodes.Count - 1)
                            tipText.AppendFormat("{0}, ", undefinedCodes[i]);
                        else
                            tipText.Append(undefinedCodes[i]);
                    }
                    m_PStateBorder.BufferVisible = true;
                    m_PStateBorder.HighlightColor = System.Drawing.Color.Red;
                    m_ViewLabel.Controls.Add(m_PStateBorder);
                    ttTips.SetToolTip(m_PStateBorder, tipText.ToString());
                }
                else
                {
                    if (PrecautionaryStatements.IsTruncated)
                    {
                        m_PStateBorder.BufferVisible = true;
                        m_PStateBorder.HighlightColor = System.Drawing.Color.Gold;
                        m_ViewLabel.Controls.Add(m_PStateBorder);
                        ttTips.SetToolTip(m_PStateBorder, Localizable.PrecautionaryStatementsTooLong);
                    }
                    else
                    {
                        m_ViewLabel.Controls.Remove(m_PStateBorder);
                        ttTips.SetToolTip(m_PStateBorder, string.Empty);
                    }
                }

                // Unlike the precautionary check, this one tests the label's stored supplemental
                // text rather than the preview's PrintText.
                List<string> undefinedSupplemental = m_GhsDatabase.IsSupplementalInformationDefined(m_GhsLabel);
                // A blank supplemental section goes red only when codes are undefined, and
                // otherwise gets the same truncation test as non-blank text.
                if (string.IsNullOrEmpty(m_GhsLabel.SupplementalInformation) || System.Text.RegularExpressions.Regex.IsMatch(m_GhsLabel.SupplementalInformation, "^\\s+$"))
                {
                    if (undefinedSupplemental.Count > 0)
                    {
                        StringBuilder tipText = new StringBuilder();
                        tipText.AppendFormat(oblavia.Ghs.Core.Localizable.MissingTranslationFormatted, "Supplemental Information", m_GhsLabel.Language.Name);
                        for (int i = 0; i < undefinedSupplemental.Count; i++)
                        {
                            if (i != undefinedSupplemental.Count - 1)
                                tipText.AppendFormat("{0}, ", undefinedSupplemental[i]);
                            else
                                tipText.Append(undefinedSupplemental[i]);
                        }
                        m_SuplInfoBorder.BufferVisible = true;
                        m_SuplInfoBorder.HighlightColor = System.Drawing.Color.Red;
                        m_ViewLabel.Controls.Add(m_SuplInfoBorder);
                        ttTips.SetToolTip(m_SuplInfoBorder, tipText.ToString());
                    }
                    else
                    {
                        if (SupplementalInformation.IsTruncated)
                        {
                            m_SuplInfoBorder.BufferVisible = true;
                            m_SuplInfoBorder.HighlightColor = System.Drawing.Color.Gold;
                            m_ViewLabel.Controls.Add(m_SuplInfoBorder);
                            ttTips.SetToolTip(m_SuplInfoBorder, Localizable.SupplementalInfoTooLong);
                        }
                        else
                        {
                            m_ViewLabel.Controls.Remove(m_SuplInfoBorder);
                            ttTips.SetToolTip(m_SuplInfoBorder, string.Empty);
                        }
                    }
                }
                else
                {
                    if (SupplementalInformation.IsTruncated)
                    {
                        m_SuplInfoBorder.BufferVisible = true;
                        m_SuplInfoBorder.HighlightColor = System.Drawing.Color.Gold;
                        m_ViewLabel.Controls.Add(m_SuplInfoBorder);
                        ttTips.SetToolTip(m_SuplInfoBorder, Localizable.SupplementalInfoTooLong);
                    }
                    else
                    {
                        m_ViewLabel.Controls.Remove(m_SuplInfoBorder);
                        ttTips.SetToolTip(m_SuplInfoBorder, string.Empty);
                    }
                }


                // Raising all three borders keeps any that were added above the element boxes they
                // surround.
                m_HStateBorder.BringToFront();
                m_PStateBorder.BringToFront();
                m_SuplInfoBorder.BringToFront();
            }
            // The preview is repainted for invalid labels as well.
            m_ViewLabel.Refresh();
        }
        /// <summary>
        /// Copies the label into the preview. A valid label with at most four symbols gets the
        /// matching preview, every element filled, header strings prefixed to the numbers, and its
        /// symbols shown. Otherwise the warning panel lists the problems and only the name and
        /// numbers appear, on the one-symbol preview.
        /// </summary>
        private void RefreshViewLabelElements()
        {
            if (m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority) && m_GhsLabel.HazardSymbols.Count <= HazardSymbols.Length)
            {
                pnlWarning.Hide();
                // Keeps the toolbar toggle in step with the loaded label.
                tsbtnAdvanced.Checked = m_GhsLabel.Advanced;
                SelectViewLabel();
                // ProductId -1 marks a label not yet saved; in View mode the new-record prompt is
                // shown for it.
                if (m_GhsLabel.ProductId == -1 && m_DisplayMode == DisplayMode.View)
                    pnlNewMessage.Show();
                else
                    pnlNewMessage.Hide();

                ProductIdentifier.PrintText = m_GhsLabel.ProductName;
                // An empty number prints nothing; otherwise the localized header is put in front.
                // For example, header "UN " and number "1090" give "UN 1090". The [0] lookup
                // requires m_Strings to contain that StringName.
                UNNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? String.Empty : m_Strings.Select("StringName = 'UNNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.UNNumber;
                CASNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? String.Empty : m_Strings.Select("StringName = 'CASNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.CASNumber;
                ECNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? String.Empty : m_Strings.Select("StringName = 'ECNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.ECNumber;
                // The signal word prints in invariant upper case; a null signal word gives empty
                // text.
                SignalWord.PrintText = m_GhsLabel.SignalWord != null ? m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant() : string.Empty;
                HazardStatements.PrintText = m_GhsLabel.HazardStatement;
                PrecautionaryStatements.PrintText = m_GhsLabel.PrecautionaryMeasures;
                SupplementalInformation.PrintText = m_GhsLabel.SupplementalInformation;
                if (m_GhsLabel.Supplier != null)
                    SupplierIdentification.PrintText = m_GhsLabel.Supplier.GetFullContactInfo();
                Disclaimer.PrintText = m_Strings.Select("StringName = 'DisclaimerText'")[0]["Text"].ToString();

                RefreshViewHazardSymbols();

                // Text elements are shown only in View mode; in Edit and New mode the form's own
                // edit boxes take their place. Nested panels, picture boxes and the signal word
                // are left as they are, and every other control must implement iPrintableControl.
                foreach (Control c in m_ViewLabel.Controls)
                    if (!(c is cPanel) && !(c is cPictureBox) && c != SignalWord)
                        (c as iPrintableControl).BufferVisible = m_DisplayMode == DisplayMode.View;
            }
            else
            {
                pnlWarning.Show();
                ShowInvalidLabelComponents();
                // SetViewLabel runs before the writes below, so they land on the one-symbol
                // preview's controls.
                SetViewLabel(m_ViewLabel1);

                ProductIdentifier.PrintText = m_GhsLabel.ProductName;
                UNNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? String.Empty : m_Strings.Select("StringName = 'UNNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.UNNumber;
                CASNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? String.Empty : m_Strings.Select("StringName = 'CASNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.CASNumber;
                ECNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? String.Empty : m_Strings.Select("StringName = 'ECNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.ECNumber;
                SignalWord.PrintText = string.Empty;
                HazardStatements.PrintText = string.Empty;
                PrecautionaryStatements.PrintText = string.Empty;
                SupplementalInformation.PrintText = string.Empty;
                SupplierIdentification.PrintText = string.Empty;
                Disclaimer.PrintText = string.Empty;

                // Every symbol slot is hidden, since an invalid label shows no symbols.
                foreach (cPictureBox hsPic in HazardSymbols)
                    if (hsPic != null)
                        hsPic.Hide();
            }
            m_ViewLabel.Refresh();
        }
        /// <summary>
        /// Lists each invalid object reported for the competent authority, using a message format
        /// chosen by the object's type; objects of other types are skipped. More than four symbols
        /// adds one more line giving the limit.
        /// </summary>
        private void ShowInvalidLabelComponents()
        {
            lbInvalids.Items.Clear();
            object[] invalids = m_GhsLabel.GetInvalidObjects(m_GhsDatabase.CompetentAuthority);

            foreach (object invalidObj in invalids)
            {
                if (invalidObj is GhsHazardClass)
                {
                    GhsHazardClass hazardClass = invalidObj as GhsHazardClass;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidHazardClassFormatted, hazardClass.Name, hazardClass.Code));
                }
                else if (invalidObj is GhsHazardCategory)
                {
                    GhsHazardCategory hazardCategory = invalidObj as GhsHazardCategory;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidHazardCategoryFormatted, hazardCategory.Class.Name, hazardCategory.Name));
                }
                else if (invalidObj is GhsHazardStatement)
                {
                    GhsHazardStatement hazardStatement = invalidObj as GhsHazardStatement;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidHazardStatementFormatted, hazardStatement.Code, hazardStatement.Statement));
                }
                else if (invalidObj is GhsPrecautionaryStatement)
                {
                    GhsPrecautionaryStatement precautionaryStatement = invalidObj as GhsPrecautionaryStatement;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidPrecautionaryStatementFormatted, precautionaryStatement.Code, precautionaryStatement.Statement));
                }
                else if (invalidObj is GhsHazardSymbol)
                {
                    GhsHazardSymbol hazardSymbol = invalidObj as GhsHazardSymbol;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidHazardSymbolFormatted, hazardSymbol.Name));
                }
                else if (invalidObj is GhsSignalWord)
                {
                    GhsSignalWord signalWord = invalidObj as GhsSignalWord;
                    lbInvalids.Items.Add(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.InvalidSignalWordFormatted, signalWord.SignalWord));
                }
            }

            if (m_GhsLabel.HazardSymbols.Count > HazardSymbols.Length)
                lbInvalids.Items.Add(String.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.TooManyHazardSymbolsFormatted, HazardSymbols.Length));
        }
        /// <summary>
        /// Fills m_PrintLabel the way the preview is filled, but clears the supplier text when
        /// there is no supplier. Each text element's print font is reset to the preview panel's
        /// family with the element's own size and style, and then the symbols are filled.
        /// SelectPrintLabel calls this right after choosing the template.
        /// </summary>
        private void RefreshPrintLabelElements()
        {
            (m_PrintLabel.Controls["ProductIdentifier"] as cSwapTextBox).PrintText = m_GhsLabel.ProductName;
            (m_PrintLabel.Controls["UNNumber"] as cSwapTextBox).PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? String.Empty : m_Strings.Select("StringName = 'UNNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.UNNumber;
            (m_PrintLabel.Controls["CASNumber"] as cSwapTextBox).PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? String.Empty : m_Strings.Select("StringName = 'CASNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.CASNumber;
            (m_PrintLabel.Controls["ECNumber"] as cSwapTextBox).PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? String.Empty : m_Strings.Select("StringName = 'ECNumberHeaderText'")[0]["Text"].ToString() + m_GhsLabel.ECNumber;
            (m_PrintLabel.Controls["SignalWord"] as cSwapTextBox).PrintText = m_GhsLabel.SignalWord != null ? m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant() : string.Empty;
            (m_PrintLabel.Controls["HazardStatements"] as cSwapTextBox).PrintText = m_GhsLabel.HazardStatement;
            (m_PrintLabel.Controls["PrecautionaryStatements"] as cSwapTextBox).PrintText = m_GhsLabel.PrecautionaryMeasures;
            (m_PrintLabel.Controls["SupplementalInfo"] as cSwapTextBox).PrintText = m_GhsLabel.SupplementalInformation;
            (m_PrintLabel.Controls["SupplierIdentification"] as cSwapTextBox).PrintText = m_GhsLabel.Supplier != null ? m_GhsLabel.Supplier.GetFullContactInfo() : string.Empty;
            (m_PrintLabel.Controls["Disclaimer"] as cSwapTextBox).PrintText = m_Strings.Select("StringName = 'DisclaimerText'")[0]["Text"].ToString();

            // The family comes from m_ViewLabel, which SetFont updates, so printed text follows
            // the chosen family. For example, a 9pt bold element stays 9pt bold in the new family.
            foreach (Control c in m_PrintLabel.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).PrintFont = new System.Drawing.Font(m_ViewLabel.Font.FontFamily, c.Font.Size, c.Font.Style);

            RefreshPrintHazardSymbols();
        }
        /// <summary>
        /// Puts the label's view images into the slots in order and empties and hides the remaining
        /// ones. For example, with two symbols, slots 0 and 1 get images and slots 2 and 3, where
        /// present, are cleared. Slots below the symbol count are used without a null check, so
        /// SelectViewLabel must already have chosen a preview with enough boxes.
        /// </summary>
        private void RefreshViewHazardSymbols()
        {
            if (m_GhsLabel.HazardSymbols != null && m_GhsLabel.HazardSymbols.Count != 0)
            {
                for (int i = 0; i < HazardSymbols.Length; i++)
                {
                    if (i < m_GhsLabel.HazardSymbols.Count)
                    {
                        HazardSymbols[i].BufferVisible = true;
                        HazardSymbols[i].PrintImage = m_GhsLabel.HazardSymbols[i].ViewSymbol;
                    }
                    else if (HazardSymbols[i] != null)
                    {
                        HazardSymbols[i].PrintImage = null;
                        HazardSymbols[i].BufferVisible = false;
                    }
                }
            }
            else
            {
                foreach (cPictureBox symbol in HazardSymbols)
                {
                    if (symbol != null)
                    {
                        symbol.PrintImage = null;
                        symbol.BufferVisible = false;
                    }
                }
            }

            m_ViewLabel.Refresh();
        }
        /// <summary>
        /// Fills HazardSymbol1 onward on the print template, skipping names the template lacks. The
        /// PrintFullColor setting chooses the view image instead of the print image.
        /// </summary>
        private void RefreshPrintHazardSymbols()
        {
            if (m_GhsLabel.HazardSymbols != null)
                for (int i = 0; i < m_GhsLabel.HazardSymbols.Count; i++)
                    if ((m_PrintLabel.Controls["HazardSymbol" + (i + 1)] as cPictureBox) != null)
                        (m_PrintLabel.Controls["HazardSymbol" + (i + 1)] as cPictureBox).PrintImage = oblavia.Properties.Settings.Default.PrintFullColor ? m_GhsLabel.HazardSymbols[i].ViewSymbol : m_GhsLabel.HazardSymbols[i].PrintSymbol;
        }

        /// <summary>
        /// Deserializes a cPanel from the template bytes with XmlSerializer under the root element
        /// dlpx, keeping significant whitespace. Returns null if anything in the try block throws.
        /// </summary>
        private cPanel OpenTemplate(byte[] template)
        {
            XmlTextReader reader = null;
            System.IO.MemoryStream ms = null;
            try
            {
                ms = new System.IO.MemoryStream(template);
                reader = new XmlTextReader(ms);
                // With no resolver, external references in the template are not fetched.
                reader.XmlResolver = null;
                reader.Normalization = false;
                reader.WhitespaceHandling = WhitespaceHandling.Significant;
                System.Xml.Serialization.XmlRootAttribute xRoot = new System.Xml.Serialization.XmlRootAttribute("dlpx");
                System.Xml.Serialization.XmlSerializer xSer = new System.Xml.Serialization.XmlSerializer(typeof(cPanel), xRoot);

                var result = (cPanel)xSer.Deserialize(reader);
                ms.Close();
                ms.Dispose();
                reader.Close();
                return result;
            }
            catch
            {
                ms.Close();
                ms.Dispose();
                reader.Close();
                return null;
            }
        }
        /// <summary>
        /// Requires a compatible label with a product name and a supplier, warning and returning
        /// otherwise. It then selects and fills the print template, offers to stop if text is
        /// clipped, rebuilds the document, shows the print dialog and prints on OK.
        /// </summary>
        public void Print()
        {
            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                if(!IsRecordCompatible(m_GhsLabel))
                    return;
                else if (m_GhsLabel.ProductName == null || m_GhsLabel.ProductName == string.Empty)
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.EnterProductNameError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.SelectSupplierError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                
                // SelectPrintLabel must come first, because PromptPrintTruncated reads the
                // template's elements and SetUpPrintDocument reads its PrintSize.
                SelectPrintLabel();
                //if user clicks cancel, return.
                if (PromptPrintTruncated() == false)
                    return;
                // The new document keeps the old document's printer; SetUpPrintDocument also
                // stores that printer as preferred if it differs.
                SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);

                using (PrintDialog pdialog = new PrintDialog())
                {
                    pdialog.UseEXDialog = true;
                    pdialog.Document = m_PrintDocument;
                    // The dialog starts from the document's paper size, orientation and margins.
                    pdialog.PrinterSettings.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize(m_PrintDocument.DefaultPageSettings.PaperSize.PaperName, m_PrintDocument.DefaultPageSettings.PaperSize.Width, m_PrintDocument.DefaultPageSettings.PaperSize.Height);
                    pdialog.PrinterSettings.DefaultPageSettings.Landscape = m_PrintDocument.DefaultPageSettings.Landscape;
                    pdialog.PrinterSettings.DefaultPageSettings.Margins.Left = m_PrintDocument.DefaultPageSettings.Margins.Left;
                    pdialog.PrinterSettings.DefaultPageSettings.Margins.Top = m_PrintDocument.DefaultPageSettings.Margins.Top;
                    pdialog.PrinterSettings.DefaultPageSettings.Margins.Right = m_PrintDocument.DefaultPageSettings.Margins.Right;
                    pdialog.PrinterSettings.DefaultPageSettings.Margins.Bottom = m_PrintDocument.DefaultPageSettings.Margins.Bottom;

                    // The first paper size and the printer name are kept from before the dialog so
                    // the code can see what the dialog changed.
                    System.Drawing.Printing.PaperSize ps = m_PrintDocument.PrinterSettings.PaperSizes[0];
                    string prevprinter = m_PrintDocument.PrinterSettings.PrinterName;

                    if (pdialog.ShowDialog() == DialogResult.OK)
                    {
                        // A different, valid printer picked in the dialog becomes the saved
                        // preferred printer; Mono uses its own save routine.
                        if (m_PrintDocument.PrinterSettings.PrinterName != oblavia.GHS.International.Properties.Settings.Default.preferredprinter && m_PrintDocument.PrinterSettings.IsValid)
                        {
                            oblavia.GHS.International.Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                            if (MonoSupport.IsRunningOnMono)
                                oblavia.GHS.International.Properties.Settings.Default.SaveMono();
                            else
                                oblavia.GHS.International.Properties.Settings.Default.Save();
                        }
                        // When the printer changed, the custom label paper gives way to that
                        // printer's default paper.
                        if (m_PrintDocument.PrinterSettings.PrinterName != prevprinter)
                            m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                        // When the first listed paper size has the same width and height as before
                        // the dialog, the printer's default paper is also applied.
                        if (ps.Width == m_PrintDocument.PrinterSettings.PaperSizes[0].Width && ps.Height == m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                            m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;

                        // Printers matched by either check get one job per copy. Copies is forced
                        // to 1 and Print runs once per requested copy, at least once because the
                        // loop is do-while. For example, 3 copies send three jobs.
                        if (ToroSupport.IsToroPrinter(m_PrintDocument.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(m_PrintDocument.PrinterSettings.PrinterName))
                        {
                            m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                            m_PrintDocument.PrinterSettings.Copies = 1;
                            do
                            {
                                m_PrintDocument.Print();
                                m_SpecialCopies--;
                            } while (m_SpecialCopies > 0);
                        }
                        else
                            m_PrintDocument.Print();
                    }
                }
            }
        }
        /// <summary>
        /// Returns true unless some print element is truncated and the user answers No. The message
        /// names each truncated element once, in label order. It reads m_PrintLabel, so
        /// SelectPrintLabel must have run for the current label.
        /// </summary>
        public bool PromptPrintTruncated()
        {
            if ((m_PrintLabel.Controls["HazardStatements"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["PrecautionaryStatements"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["SupplementalInfo"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["ProductIdentifier"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["UNNumber"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["CASNumber"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["ECNumber"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["SignalWord"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["HazardStatements"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["PrecautionaryStatements"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["SupplementalInfo"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["SupplierIdentification"] as cSwapTextBox).IsTruncated ||
                (m_PrintLabel.Controls["Disclaimer"] as cSwapTextBox).IsTruncated)
            {
                StringBuilder rb = new StringBuilder();
                rb.AppendFormat("The following label elements for {0} may be clipped: {1}", m_GhsLabel.ProductName, Environment.NewLine);
                rb.AppendLine();
                if ((m_PrintLabel.Controls["ProductIdentifier"] as cSwapTextBox).IsTruncated) rb.AppendLine("Product Identifier");
                if ((m_PrintLabel.Controls["UNNumber"] as cSwapTextBox).IsTruncated) rb.AppendLine("UN Number");
                if ((m_PrintLabel.Controls["CASNumber"] as cSwapTextBox).IsTruncated) rb.AppendLine("CAS Number");
                if ((m_PrintLabel.Controls["ECNumber"] as cSwapTextBox).IsTruncated) rb.AppendLine("EC Number");
                if ((m_PrintLabel.Controls["SignalWord"] as cSwapTextBox).IsTruncated) rb.AppendLine("Signal Word");
                if ((m_PrintLabel.Controls["HazardStatements"] as cSwapTextBox).IsTruncated) rb.AppendLine("Hazard Statements");
                if ((m_PrintLabel.Controls["PrecautionaryStatements"] as cSwapTextBox).IsTruncated) rb.AppendLine("Precautionary Statements");
                if ((m_PrintLabel.Controls["SupplementalInfo"] as cSwapTextBox).IsTruncated) rb.AppendLine("Supplemental Information");
                if ((m_PrintLabel.Controls["SupplierIdentification"] as cSwapTextBox).IsTruncated) rb.AppendLine("Supplier Identification");
                if ((m_PrintLabel.Controls["Disclaimer"] as cSwapTextBox).IsTruncated) rb.AppendLine("Disclaimer");
                rb.AppendLine();
                rb.AppendLine("Do you want to print anyways?");
                DialogResult result = MessageBox.Show(rb.ToString(), oblavia.Ghs.Core.Localizable.LabelElementsTooLong, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                if (result == DialogResult.No)
                    return false;
            }
            return true;
        }
        /// <summary>
        /// After confirmation, prints every product with the search filter lifted, then restores
        /// the filter and the current label. The prompt's count is Rows.Count. Each product goes
        /// through QuickPrint, so each can raise its own validation or truncation dialog.
        /// </summary>
        public void PrintAll()
        {
            if (MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.PrintAllPromptFormatted, m_ProductIds.Rows.Count), oblavia.GHS.International.Properties.Resources.modulename, MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                GhsLabel currentLabel = m_GhsLabel;
                // The filter is kept and cleared so DefaultView enumerates all rows, then restored
                // after the loop.
                string currentFilter = m_ProductIds.DefaultView.RowFilter;
                m_ProductIds.DefaultView.RowFilter = string.Empty;
                foreach (DataRowView row in m_ProductIds.DefaultView)
                {
                    // Each label is loaded in the selected language into m_GhsLabel, because
                    // QuickPrint prints whatever that field holds.
                    m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(row["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                    if (IsRecordCompatible(m_GhsLabel))
                        QuickPrint();
                }
                m_ProductIds.DefaultView.RowFilter = currentFilter;
                m_GhsLabel = currentLabel;
            }
        }
        /// <summary>
        /// Quick-prints each product in the current filtered view, in view order, then puts the
        /// current label back.
        /// </summary>
        public void PrintSelection()
        {
            GhsLabel currentLabel = m_GhsLabel;
            foreach (DataRowView row in m_ProductIds.DefaultView)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(row["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                if (IsRecordCompatible(m_GhsLabel))
                    QuickPrint();
            }
            m_GhsLabel = currentLabel;
        }
        /// <summary>
        /// Offers all database products, with an empty copy of the table's columns as the starting
        /// selection (DataTable.Clone copies no rows). On OK, quick-prints each chosen row.
        /// </summary>
        public void PrintCustom()
        {

            using (frmGhsPrintCustom printCustom = new frmGhsPrintCustom())
            {
                printCustom.AvailableItems = m_GhsDatabase.GetProducts();
                printCustom.SelectedItems = m_ProductIds.Clone();
                if (printCustom.ShowDialog() == DialogResult.OK)
                {
                    GhsLabel currentLabel = m_GhsLabel;
                    foreach (DataRow row in printCustom.SelectedItems.Rows)
                    {
                        m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(row["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                        if (IsRecordCompatible(m_GhsLabel))
                            QuickPrint();
                    }
                    m_GhsLabel = currentLabel;
                }
            }
        }

        /// <summary>
        /// Loads the template on first use and reloads only when m_PrintLabel.Name differs from the
        /// expected name. Export renames the panel to the file name, so the next selection after an
        /// export always loads a fresh copy.
        /// </summary>
        private void ManagePrintLabel(byte[] template, string name)
        {
            if (m_PrintLabel == null)
            {
                m_PrintLabel = OpenTemplate(template);
            }
            else if (m_PrintLabel.Name != name)
            {
                m_PrintLabel.Dispose();
                m_PrintLabel = OpenTemplate(template);
            }
        }
        /// <summary>
        /// Chooses one of twenty templates from the print size text and the symbol count, using the
        /// same count rule as SelectViewLabel, then sets up the editing surface and fills the
        /// template. Text matching none of the five sizes leaves the previous template in place.
        /// </summary>
        private void SelectPrintLabel()
        {
            if (tscmbPrintSizes.Text == "3\" x 4.5\"")
            {
                if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1)
                    ManagePrintLabel(Templates.GHS_3x4_5x1, "GHS-3x4.5x1.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 2)
                    ManagePrintLabel(Templates.GHS_3x4_5x2, "GHS-3x4.5x2.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 3)
                    ManagePrintLabel(Templates.GHS_3x4_5x3, "GHS-3x4.5x3.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count >= 4)
                    ManagePrintLabel(Templates.GHS_3x4_5x4, "GHS-3x4.5x4.dlpx");
            }
            else if (tscmbPrintSizes.Text == "4\" x 6\"")
            {
                if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1)
                    ManagePrintLabel(Templates.GHS_4x6x1, "GHS-4x6x1.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 2)
                    ManagePrintLabel(Templates.GHS_4x6x2, "GHS-4x6x2.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 3)
                    ManagePrintLabel(Templates.GHS_4x6x3, "GHS-4x6x3.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count >= 4)
                    ManagePrintLabel(Templates.GHS_4x6x4, "GHS-4x6x4.dlpx");
            }
            else if (tscmbPrintSizes.Text == "6\" x 9\"")
            {
                if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1)
                    ManagePrintLabel(Templates.GHS_6x9x1, "GHS-6x9x1.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 2)
                    ManagePrintLabel(Templates.GHS_6x9x2, "GHS-6x9x2.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 3)
                    ManagePrintLabel(Templates.GHS_6x9x3, "GHS-6x9x3.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count >= 4)
                    ManagePrintLabel(Templates.GHS_6x9x4, "GHS-6x9x4.dlpx");
            }
            else if (tscmbPrintSizes.Text == "8\" x 10.5\"")
            {
                if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1)
                    ManagePrintLabel(Templates.GHS_8x10_5_1, "GHS-8x10.5x1.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 2)
                    ManagePrintLabel(Templates.GHS_8x10_5_2, "GHS-8x10.5x2.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 3)
                    ManagePrintLabel(Templates.GHS_8x10_5_3, "GHS-8x10.5x3.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count >= 4)
                    ManagePrintLabel(Templates.GHS_8x10_5_4, "GHS-8x10.5x4.dlpx");
            }
            else if (tscmbPrintSizes.Text == "9\" x 12\"")
            {
                if (m_GhsLabel.HazardSymbols == null || m_GhsLabel.HazardSymbols.Count <= 1)
                    ManagePrintLabel(Templates.GHS_9x12x1, "GHS-9x12x1.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 2)
                    ManagePrintLabel(Templates.GHS_9x12x2, "GHS-9x12x2.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count == 3)
                    ManagePrintLabel(Templates.GHS_9x12x3, "GHS-9x12x3.dlpx");
                else if (m_GhsLabel.HazardSymbols.Count >= 4)
                    ManagePrintLabel(Templates.GHS_9x12x4, "GHS-9x12x4.dlpx");
            }

            // The editing surface is set up before the elements are filled, as InitializePreview
            // does for the previews.
            m_PrintLabel.SetEditingSurface();
            RefreshPrintLabelElements();
        }
        /// <summary>
        /// Builds a new document for printerName, falling back to the system default when that
        /// printer is invalid. It saves the result as the preferred printer, sets custom paper from
        /// the template with zero margins and one copy, and attaches the page and begin/end
        /// handlers.
        /// </summary>
        private void SetUpPrintDocument(string printerName)
        {
            if (m_PrintDocument != null)
            {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }

            m_PrintDocument = new System.Drawing.Printing.PrintDocument();
            m_PrintDocument.PrinterSettings.PrinterName = printerName;
            // A new PrintDocument starts on the default printer, so its name serves as the
            // fallback.
            if (!m_PrintDocument.PrinterSettings.IsValid)
                m_PrintDocument.PrinterSettings.PrinterName = new System.Drawing.Printing.PrintDocument().PrinterSettings.PrinterName;
            if (m_PrintDocument.PrinterSettings.PrinterName != oblavia.GHS.International.Properties.Settings.Default.preferredprinter && m_PrintDocument.PrinterSettings.IsValid)
            {
                oblavia.GHS.International.Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                    oblavia.GHS.International.Properties.Settings.Default.SaveMono();
                else
                    oblavia.GHS.International.Properties.Settings.Default.Save();
            }
            // Off Mono the page is landscape. On Mono it stays portrait, and PrintPageNormal
            // rotates the drawing itself when Landscape is false.
            if (!MonoSupport.IsRunningOnMono)
                m_PrintDocument.DefaultPageSettings.Landscape = true;
            // PaperSize takes width and then height, in hundredths of an inch: the label's printed
            // height and width are passed in that order, so the paper is described in portrait,
            // and Landscape = true turns it to fit the label.
            m_PrintDocument.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize("CUSTOM", m_PrintLabel.PrintSize.Height, m_PrintLabel.PrintSize.Width);
            m_PrintDocument.DefaultPageSettings.Margins = new System.Drawing.Printing.Margins(0, 0, 0, 0);
            m_PrintDocument.PrinterSettings.Copies = 1;
            // Handlers are attached again because this is a new document; the previous one was
            // disposed above.
            m_PrintDocument.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.PrintPageNormal);
            m_PrintDocument.BeginPrint += new System.Drawing.Printing.PrintEventHandler(this.m_PrintDocument_BeginPrint);
            m_PrintDocument.EndPrint += new System.Drawing.Printing.PrintEventHandler(this.m_PrintDocument_EndPrint);
            // The job name ends with the product name.
            m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.GHS.International.Properties.Resources.modulename + " - " + m_GhsLabel.ProductName;
            m_PrintFitChecked = false;
        }
        /// <summary>
        /// On Mono, the thread that runs the print sleeps for MonoSupport.PrintDelay after each
        /// job.
        /// </summary>
        private void m_PrintDocument_EndPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            m_IsPrinting = false;
            if (MonoSupport.IsRunningOnMono)
                System.Threading.Thread.Sleep(MonoSupport.PrintDelay);
        }
        private void m_PrintDocument_BeginPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            m_IsPrinting = true;
        }
        /// <summary>
        /// Draws m_PrintLabel onto the page. Portrait pages are rotated to carry the landscape
        /// label, the host's X and Y offsets shift it, and a fixed 1.042 scale is applied before
        /// the label paints itself. Nearest-neighbour interpolation scales images by pixel
        /// replication.
        /// </summary>
        private void PrintPageNormal(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            m_IsPreview = ((System.Drawing.Printing.PrintDocument)sender).PrintController.IsPreview;
            e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
            if (!e.PageSettings.Landscape)
            {
                // Under Mono, and only when actually printing rather than previewing, the page is
                // drawn in points (MonoSupport.PrintInPoints), so the label's hundredths of an inch
                // land at their size.
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                    MonoSupport.PrintInPoints(e.Graphics);
                // Translating to the page bottom and rotating by -90 maps a label point (x, y) to
                // page point (y, H - x), where H is the page height, so the label's width runs up
                // the page. The later translate and scale calls are prepended, so they act in
                // label coordinates before this rotation.
                e.Graphics.TranslateTransform(0f, e.PageBounds.Height);
                e.Graphics.RotateTransform(-90);
            }
            // The host's offsets are multiplied by MonoSupport.TranslateCorrection before shifting
            // the drawing.
            e.Graphics.TranslateTransform((float)m_Main.XOffset * MonoSupport.TranslateCorrection, (float)m_Main.YOffset * MonoSupport.TranslateCorrection);
            e.Graphics.ScaleTransform(1.042f, 1.042f);
            m_PrintLabel.Print(e.Graphics);
            // Cleared so that only a page being drawn for a preview leaves it true.
            m_IsPreview = false;
        }

        /// <summary>
        /// Shows an error naming the product and returns false when the label fails validation for
        /// the competent authority or has more symbols than the four slots.
        /// </summary>
        private bool IsRecordCompatible(GhsLabel record)
        {
            if(!record.IsValid(m_GhsDatabase.CompetentAuthority) || record.HazardSymbols.Count > HazardSymbols.Length)
            {
                MessageBox.Show(this, String.Format(System.Globalization.CultureInfo.CurrentCulture, Localizable.CannotPrintIncompatibleFormatted, record.ProductName), Localizable.PrintError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            else
                return true;
        }

        /// <summary>
        /// Same checks and preparation as Print, but sends the job straight to the document's
        /// current printer with no dialog. PrintAll, PrintSelection and PrintCustom print each
        /// product through it.
        /// </summary>
        public void QuickPrint()
        {
            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                if (!IsRecordCompatible(m_GhsLabel))
                    return;
                else if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.EnterProductNameError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.SelectSupplierError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                SelectPrintLabel();

                //quickprint cancels because the user clicked cancel.
                if (PromptPrintTruncated() == false)
                    return;

                // The printer from the previous document carries over, which is how a printer
                // picked in an earlier Print dialog is reused here.
                SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);
                if (ToroSupport.IsToroPrinter(m_PrintDocument.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(m_PrintDocument.PrinterSettings.PrinterName))
                {
                    m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                    m_PrintDocument.PrinterSettings.Copies = 1;
                    do
                    {
                        m_PrintDocument.Print();
                        m_SpecialCopies--;
                    } while (m_SpecialCopies > 0);
                }

                else
                    m_PrintDocument.Print();
            }
        }
        /// <summary>
        /// Validates and prepares as Print, then shows the document at zoom 1 in a preview window.
        /// A dimension counts as too big when the label size times 0.96 exceeds the parent's; for
        /// example, a print width of 1000 gives 960, compared with Parent.Width. A dimension that
        /// fits uses the label size plus 80, and a too-big one uses Parent.Height plus 80. Parent
        /// must be set.
        /// </summary>
        public void PrintPreview()
        {
            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                if (!IsRecordCompatible(m_GhsLabel))
                    return;
                else if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.EnterProductNameError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(oblavia.Ghs.Core.Localizable.SelectSupplierError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                SelectPrintLabel();

                //previewprint cancels because the user clicks cancel
                if (PromptPrintTruncated() == false)
                    return;

                SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);

                using (frmPrintPreview pre = new frmPrintPreview())
                {
                    pre.PrintPreviewControl.Zoom = 1.0;
                    pre.Document = m_PrintDocument;

                    if (m_PrintLabel.PrintWidth * 0.96f > Parent.Width && m_PrintLabel.PrintHeight * 0.96f > Parent.Height)
                    {
                        pre.Width = Parent.Height + 80;
                        pre.Height = Parent.Height + 80;
                    }
                    else if (m_PrintLabel.PrintWidth * 0.96f > Parent.Width)
                    {
                        pre.Width = Parent.Height + 80;
                        pre.Height = m_PrintLabel.PrintHeight + 80;
                    }
                    else if (m_PrintLabel.PrintHeight * 0.96f > Parent.Height)
                    {
                        pre.Width = m_PrintLabel.PrintWidth + 80;
                        pre.Height = Parent.Height + 80;
                    }
                    else
                    {
                        pre.Width = m_PrintLabel.PrintWidth + 80;
                        pre.Height = m_PrintLabel.PrintHeight + 80;
                    }
                    pre.ShowDialog();
                }
            }
        }

        /// <summary>
        /// Ignores the no-selection state and passes any real selection on.
        /// </summary>
        private void tscmbLanguages_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tscmbLanguages.SelectedIndex != -1)
                ChangeLanguage((GhsLanguage)tscmbLanguages.SelectedItem);
        }
        /// <summary>
        /// Loads the strings first, since both refresh paths read m_Strings. In View mode with a
        /// current record, or in Edit or New mode, the label is re-translated and the preview or
        /// edit boxes refreshed. The outlines are then rechecked for any loaded label.
        /// </summary>
        private void ChangeLanguage(GhsLanguage language)
        {
            m_Strings = m_GhsDatabase.GetStrings(language);

            if (m_DisplayMode == DisplayMode.View && m_RecordIndex != -1)
            {
                m_GhsLabel.SetLanguage(language, m_GhsDatabase);
                RefreshViewLabelElements();
            }
            else if (m_DisplayMode == DisplayMode.Edit || m_DisplayMode == DisplayMode.New)
            {
                m_GhsLabel.SetLanguage(language, m_GhsDatabase);
                PopulateEditControls();
            }

            if (m_GhsLabel != null)
                CheckViewLabelElements();
        }

        /// <summary>
        /// Replaces m_GhsLabel with an empty label in the selected language. It leaves
        /// m_RecordIndex and the preview untouched and always returns true.
        /// </summary>
        public bool CreateNewLabel()
        {
            m_GhsLabel = new GhsLabel((GhsLanguage)tscmbLanguages.SelectedItem);
            if (m_DisplayMode == DisplayMode.View)
                pnlNewMessage.Show();
            else
                pnlNewMessage.Hide();
            return true;
        }
        /// <summary>
        /// Switches mode through the matching SetUp method and returns whether the mode really
        /// became dm. A refused edit or a failed save leaves the old mode and returns false.
        /// </summary>
        public bool SetDisplayMode(DisplayMode dm)
        {
            switch (dm)
            {
                case DisplayMode.View:
                    SetUpDisplayMode();
                    break;
                case DisplayMode.Edit:
                    // Edit is allowed only for a valid label with at most four symbols, the same
                    // limit as HazardSymbols.Length.
                    if (m_GhsLabel != null && m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority) && m_GhsLabel.HazardSymbols.Count <= 4)
                        SetUpEditMode();
                    else
                        MessageBox.Show(oblavia.Ghs.Core.Localizable.EditInvalidLabelError, oblavia.Ghs.Core.Localizable.CannotSetDisplayMode, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    break;
                case DisplayMode.New:
                    SetUpNewMode();
                    break;
            }
            m_ViewLabel.Invalidate();
            return m_DisplayMode == dm;
        }
        /// <summary>
        /// Controls shown and hidden together for editing. The signal word combo, its label and the
        /// symbols button are kept out because they appear only for advanced labels.
        /// </summary>
        private List<Control> EditControls = new List<Control>();
        private void SetUpEditControls()
        {
            EditControls.Add(txtName);
            EditControls.Add(lblHazardStatements);
            EditControls.Add(btnEditPrecaution);
            EditControls.Add(txtHazardStatements);
            EditControls.Add(btnEditHazards);
            EditControls.Add(lblPrecaution);
            EditControls.Add(txtPrecaution);
            EditControls.Add(lblSupplemental);
            EditControls.Add(txtSupplemental);
            EditControls.Add(lblSupplier);
            EditControls.Add(cmbSuppliers);
            EditControls.Add(btnEditSuppliers);
            EditControls.Add(lblUNNumber);
            EditControls.Add(txtUNNumber);
            EditControls.Add(lblCASNumber);
            EditControls.Add(txtCASNumber);
            EditControls.Add(lblECNumber);
            EditControls.Add(txtECNumber);
        }

        private void HideEditControls()
        {
            foreach (Control c in EditControls)
                c.Visible = false;
            cmbSignalWord.Visible = false;
            lblSignalWord.Visible = false;
            btnEditSymbols.Visible = false;
        }
        /// <summary>
        /// Advanced labels also get the signal word and symbol controls.
        /// </summary>
        private void ShowEditControls()
        {
            foreach (Control c in EditControls)
                c.Visible = true;
            if (m_GhsLabel.Advanced)
            {
                cmbSignalWord.Visible = true;
                lblSignalWord.Visible = true;
                btnEditSymbols.Visible = true;
            }
        }
        /// <summary>
        /// Hides every preview element except picture boxes and the signal word so the form's edit
        /// boxes can take their place. Every other control must implement iPrintableControl.
        /// Sending pbLabel back keeps the edit controls above it.
        /// </summary>
        private void HideDisplayControls()
        {
            foreach(Control c in m_ViewLabel.Controls)
                if (!(c is cPictureBox) && c != SignalWord)
                {
                    (c as iPrintableControl).BufferVisible = false;
                    c.Hide();
                }
            pbLabel.SendToBack();
        }
        /// <summary>
        /// Turns buffers back on for text elements, and for picture boxes only when they hold an
        /// image.
        /// </summary>
        private void ShowDisplayControls()
        {
            foreach (Control c in m_ViewLabel.Controls)
                if (!(c is cPictureBox) || (c as cPictureBox).PrintImage != null)
                    (c as iPrintableControl).BufferVisible = true;
        }

        /// <summary>
        /// Copies the label into the edit boxes. The supplier handler is detached while DataSource
        /// and SelectedIndex change, because binding raises SelectedIndexChanged and the handler
        /// would write the list's selection into the label.
        /// </summary>
        private void PopulateEditControls()
        {
            txtName.Text = m_GhsLabel.ProductName;
            cmbSuppliers.SelectedIndexChanged -= new EventHandler(this.cmbCompanies_SelectedIndexChanged);
            cmbSuppliers.DataSource = m_GhsDatabase.GetSuppliers();
            cmbSuppliers.SelectedIndex = cmbSuppliers.Items.IndexOf(m_GhsLabel.Supplier);
            cmbSuppliers.SelectedIndexChanged += new EventHandler(this.cmbCompanies_SelectedIndexChanged);
            // Rebinding selects the first signal word, and for advanced labels the handler copies
            // it into the label. The saved word is then reselected so the label keeps its own.
            GhsSignalWord currentSW = m_GhsLabel.SignalWord;
            cmbSignalWord.DataSource = m_GhsDatabase.GetSignalWords((GhsLanguage)tscmbLanguages.SelectedItem);
            if (m_GhsLabel.Advanced)
                cmbSignalWord.SelectedIndex = cmbSignalWord.Items.IndexOf(currentSW);
            // Setting these boxes fires their TextChanged handlers, which write the same values
            // back into the label and, for the statement boxes, into the preview.
            txtUNNumber.Text = m_GhsLabel.UNNumber;
            txtCASNumber.Text = m_GhsLabel.CASNumber;
            txtECNumber.Text = m_GhsLabel.ECNumber;
            txtHazardStatements.Text = m_GhsLabel.HazardStatement;
            txtPrecaution.Text = m_GhsLabel.PrecautionaryMeasures;
            txtSupplemental.Text = m_GhsLabel.SupplementalInformation;
            tsbtnAdvanced.Checked = m_GhsLabel.Advanced;
            // The signal word goes to the preview control's Text, not its PrintText.
            if (m_GhsLabel.SignalWord != null)
                SignalWord.Text = m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant();
        }

        /// <summary>
        /// From View mode, shows the edit controls over the preview, locks the language list, hides
        /// the preview text and fills the boxes. From Edit or New it only changes the mode. Either
        /// way the label is marked unsaved.
        /// </summary>
        private void SetUpEditMode()
        {
            if (m_DisplayMode == DisplayMode.View)
            {
                ShowEditControls();

                tscmbLanguages.Enabled = false;
                tsbtnAdvanced.Enabled = true;
                RefreshViewHazardSymbols();
                HideDisplayControls();
                PopulateEditControls();

                // With no current record, the label takes the selected language.
                if (m_RecordIndex == -1)
                    m_GhsLabel.Language = (GhsLanguage)tscmbLanguages.SelectedItem;

                txtName.Focus();
                txtName.Select(0, 0);
                pnlNewMessage.Hide();
            }
            m_IsSaved = false;
            m_DisplayMode = DisplayMode.Edit;
        }
        private void SetUpDisplayMode()
        {
            if (m_DisplayMode != DisplayMode.View)
            {
                if (!m_IsSaved)
                {
                    // No discards the edits: the record at m_RecordIndex is reloaded, or a blank
                    // label is used when the view is empty. Yes runs Save, and if that fails the
                    // method stops here, leaving the mode unchanged.
                    if (SavePrompt() == DialogResult.No)
                    {
                        if (m_ProductIds.DefaultView.Count == 0)
                            CreateNewLabel();
                        else
                            m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                    }
                    else if (!m_IsSaved)
                    {
                        m_Main.SetStatusText("Save Failed");
                        return;
                    }
                }
                // The preview is refilled before the edit controls are hidden, so the text shown
                // comes from the label as saved or reloaded.
                RefreshViewLabelElements();

                HideEditControls();
                ShowDisplayControls();
                tscmbLanguages.Enabled = true;
                tsbtnAdvanced.Enabled = false;
                if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                    pnlNewMessage.Show();
                else
                    pnlNewMessage.Hide();
            }
            // The mode is set and the outlines are checked even when already in View mode.
            m_DisplayMode = DisplayMode.View;
            CheckViewLabelElements();
        }
        /// <summary>
        /// From Edit or New with unsaved work, offers to save; a failed save aborts and No
        /// discards. Then a blank label is created. Coming from View, the edit controls replace the
        /// preview text; otherwise only the advanced-only controls are hidden.
        /// </summary>
        private void SetUpNewMode()
        {
            if (m_DisplayMode == DisplayMode.Edit || m_DisplayMode == DisplayMode.New)
                if (!m_IsSaved)
                {
                    if (SavePrompt() == DialogResult.Yes)
                    {
                        //Error when saving
                        if (!m_IsSaved)
                        {
                            m_Main.SetStatusText("Save Failed");
                            return;
                        }
                    }
                }

            CreateNewLabel();

            if (this.DisplayMode == DisplayMode.View)
            {
                ShowEditControls();
                tscmbLanguages.Enabled = false;
                tsbtnAdvanced.Enabled = true;
                HideDisplayControls();
            }
            else
            {
                cmbSignalWord.Visible = false;
                lblSignalWord.Visible = false;
                btnEditSymbols.Visible = false;
            }

            PopulateEditControls();
            RefreshViewHazardSymbols();
            // Clearing the selection makes the supplier handler set the label's supplier to null.
            cmbSuppliers.SelectedIndex = -1;
            txtName.Focus();
            txtName.Select(0, 0);
            pnlNewMessage.Hide();
            pnlWarning.Hide();
            m_IsSaved = false;
            m_DisplayMode = DisplayMode.New;
        }
        /// <summary>
        /// Yes runs Save and leaves m_IsSaved as Save left it, so callers check m_IsSaved to detect
        /// a failure. No marks the work as saved, which discards it.
        /// </summary>
        private DialogResult SavePrompt()
        {
            DialogResult result = MessageBox.Show(oblavia.Ghs.Core.Localizable.SavePromptMessage, oblavia.Ghs.Core.Localizable.SavePromptTitle, MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
                this.Save();
            else
                m_IsSaved = true;

            return result;
        }
        /// <summary>
        /// A failed save is reported as Cancel, so FormClosing keeps the form open.
        /// </summary>
        private DialogResult SavePromptCancelable()
        {
            DialogResult result = MessageBox.Show(oblavia.Ghs.Core.Localizable.SavePromptMessage, oblavia.Ghs.Core.Localizable.SavePromptTitle, MessageBoxButtons.YesNoCancel);
            if (result == DialogResult.Yes)
            {
                if (!this.Save())
                    result = DialogResult.Cancel;
            }
            else if (result == DialogResult.No)
                m_IsSaved = true;
            return result;
        }

        /// <summary>
        /// Requires a product name, a supplier, and precautionary text no longer than
        /// txtPrecaution.MaxLength, warning and returning false otherwise. SaveLabel returns the
        /// product id, and -1 means the save failed.
        /// </summary>
        public bool Save()
        {
            //these are custom message
            //1.
            //enter product identifier (product name)
            //2.
            //select supplier
            //3.
            //not enough space for precautionary measures

            if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
            {
                MessageBox.Show(oblavia.Ghs.Core.Localizable.EnterProductNameError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
            {
                MessageBox.Show(oblavia.Ghs.Core.Localizable.SelectSupplierError, oblavia.Ghs.Core.Localizable.MissingRequiredInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            if (m_GhsLabel.PrecautionaryMeasures.Length > txtPrecaution.MaxLength)
            {
                string promptMessage = string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.PrecautionaryStatementsTooLongFormatted, txtPrecaution.MaxLength);
                MessageBox.Show(promptMessage, oblavia.Ghs.Core.Localizable.InvalidInfoError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            int originalID = m_GhsLabel.ProductId;
            int newID = m_GhsDatabase.SaveLabel(m_GhsLabel);
            if (newID != -1)
            {
                m_IsSaved = true;

                // A new product gets a row added, the filter cleared, m_RecordIndex set to its
                // sorted position, and then a fresh load from the database.
                if (originalID == -1)
                {
                    // With no primary key on the table, LoadDataRow appends the values as a new
                    // row and accepts it.
                    m_ProductIds.LoadDataRow(new object[] { newID, m_GhsLabel.ProductName, m_GhsLabel.UNNumber, m_GhsLabel.CASNumber, m_GhsLabel.ECNumber }, true);
                    // The search filter is cleared so the new row is always part of the view.
                    m_ProductIds.DefaultView.RowFilter = string.Empty;

                    // A linear search, because the row's place depends on the name sort. For
                    // example, saving "B" into a list holding "A" and "C" gives index 1.
                    for (int i = 0; i < m_ProductIds.DefaultView.Count; i++)
                    {
                        if (Convert.ToInt32(m_ProductIds.DefaultView[i]["ProductId"], System.Globalization.CultureInfo.InvariantCulture) == newID)
                        {
                            m_RecordIndex = i;
                            break;
                        }
                    }
                    m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                    RefreshViewLabelElements();
                }
                else
                {
                    // The cached row is updated only if the view row at the index still carries
                    // this product's id.
                    if (Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture) == m_GhsLabel.ProductId)
                    {
                        m_ProductIds.DefaultView[m_RecordIndex]["ProductName"] = m_GhsLabel.ProductName;
                        m_ProductIds.DefaultView[m_RecordIndex]["UNNumber"] = m_GhsLabel.UNNumber;
                        m_ProductIds.DefaultView[m_RecordIndex]["CASNumber"] = m_GhsLabel.CASNumber;
                        m_ProductIds.DefaultView[m_RecordIndex]["ECNumber"] = m_GhsLabel.ECNumber;
                    }
                    RefreshViewLabelElements();
                }
                return true;
            }

            return false;
        }
        public bool SaveAs()
        {
            //Doesn't need to do anything;No SAVE AS in this module.
            return false;
        }
        /// <summary>
        /// After confirmation and a successful database delete, removes the row and stays on the
        /// same index, stepping back one when the last row went. For example, deleting index 4 of 5
        /// leaves index 3. When no rows remain, the index becomes -1 and a blank label is shown.
        /// </summary>
        public bool DeleteRecord()
        {
            if (MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, oblavia.Ghs.Core.Localizable.DeleteRecordPromptFormatted, this.RecordName), oblavia.GHS.International.Properties.Resources.modulename, MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                if (m_GhsDatabase.DeleteProduct(m_GhsLabel.ProductId))
                {
                    m_ProductIds.Rows.Remove(m_ProductIds.DefaultView[m_RecordIndex].Row);
                    if (m_RecordIndex > m_ProductIds.DefaultView.Count - 1)
                        m_RecordIndex--;
                    if (m_RecordIndex != -1)
                        m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                    else
                        CreateNewLabel();
                    RefreshViewLabelElements();
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Changes the font family of all four previews and their text elements, keeping each
        /// element's size and style, then refreshes the hosted preview. Print templates pick up the
        /// family later through RefreshPrintLabelElements.
        /// </summary>
        public void SetFont(string family)
        {

            foreach (Control c in m_ViewLabel1.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).PrintFont = c.Font = new System.Drawing.Font(family, c.Font.Size, c.Font.Style);
            m_ViewLabel1.Font = new System.Drawing.Font(family, m_ViewLabel1.Font.Size, m_ViewLabel1.Font.Style);

            foreach (Control c in m_ViewLabel2.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).PrintFont = c.Font = new System.Drawing.Font(family, c.Font.Size, c.Font.Style);
            m_ViewLabel2.Font = new System.Drawing.Font(family, m_ViewLabel2.Font.Size, m_ViewLabel2.Font.Style);

            foreach (Control c in m_ViewLabel3.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).PrintFont = c.Font = new System.Drawing.Font(family, c.Font.Size, c.Font.Style);
            m_ViewLabel3.Font = new System.Drawing.Font(family, m_ViewLabel3.Font.Size, m_ViewLabel3.Font.Style);

            foreach (Control c in m_ViewLabel4.Controls)
                if (c is cTransparentLabelBase)
                    (c as cTransparentLabelBase).PrintFont = c.Font = new System.Drawing.Font(family, c.Font.Size, c.Font.Style);
            m_ViewLabel4.Font = new System.Drawing.Font(family, m_ViewLabel4.Font.Size, m_ViewLabel4.Font.Style);

            if (m_ViewLabel != null)
            {
                RefreshViewLabelElements();
                CheckViewLabelElements();
            }
        }

        /// <summary>
        /// An empty view shows a blank label. Otherwise row 0 is loaded unless it is already
        /// current. The outline check runs in every case.
        /// </summary>
        public void GoToFirstRecord()
        {
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex != 0)
            {
                m_RecordIndex = 0;
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }
            CheckViewLabelElements();
        }
        /// <summary>
        /// The pre-decrement moves the index before the row is read. At index 0, or at -1, nothing
        /// changes.
        /// </summary>
        public void GoToPreviousRecord()
        {
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex > 0)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[--m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }
            CheckViewLabelElements();
        }
        /// <summary>
        /// From -1 the pre-increment loads row 0. At the last row nothing changes.
        /// </summary>
        public void GoToNextRecord()
        {
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex < m_ProductIds.DefaultView.Count - 1)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[++m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }
            CheckViewLabelElements();
        }
        /// <summary>
        /// Jumps to the last row of the filtered view unless it is already current.
        /// </summary>
        public void GoToLastRecord()
        {
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex != m_ProductIds.DefaultView.Count - 1)
            {
                m_RecordIndex = m_ProductIds.DefaultView.Count - 1;
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }
            CheckViewLabelElements();
        }

        private void tsbtnExport_Click(object sender, EventArgs e)
        {
            Export();
        }
        /// <summary>
        /// Asks for a .dlpx file, loads and fills the print template for the current label, renames
        /// the panel to the file name, and serializes it under the root element dlpx. XML,
        /// serialization and IO errors are shown in a message box. Returns 1 whenever a file was
        /// chosen, -1 on cancel, and 0 when there is no label or the dialog returns another result.
        /// </summary>
        private int Export()
        {
            if (m_GhsLabel != null)
            {
                using (FileDialog fd = new SaveFileDialog())
                {
                    fd.ValidateNames = true;
                    fd.DefaultExt = "dlpx";
                    fd.AddExtension = true;
                    fd.Filter = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0}|*.dlpx", EditModule.Localizable.LabelDesignerFormat);
                    DialogResult result = fd.ShowDialog();
                    if (result == DialogResult.OK)
                    {
                        SelectPrintLabel();
                        m_PrintLabel.Name = System.IO.Path.GetFileName(fd.FileName);

                        // With full colour printing on, each symbol is split into a border copy
                        // and the symbol's print image before writing.
                        if (oblavia.Properties.Settings.Default.PrintFullColor)
                            SeparateSymbolAndBorder(m_PrintLabel);

                        System.IO.TextWriter writer = null;
                        try
                        {
                            System.Xml.Serialization.XmlRootAttribute xRoot = new System.Xml.Serialization.XmlRootAttribute("dlpx");
                            writer = new System.IO.StreamWriter(fd.FileName);
                            System.Xml.Serialization.XmlSerializer xSer = new System.Xml.Serialization.XmlSerializer(typeof(cPanel), xRoot);
                            xSer.Serialize(writer, m_PrintLabel);
                            writer.Close();
                        }
                        catch (XmlException exc)
                        {
                            MessageBox.Show(exc.Message, EditModule.Localizable.XmlParseError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        catch (InvalidOperationException exc)
                        {
                            MessageBox.Show(exc.Message, EditModule.Localizable.XmlSerializationError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        catch (System.IO.IOException exc)
                        {
                            MessageBox.Show(exc.Message, EditModule.Localizable.XmlSerializationError, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        finally
                        {
                            if (writer != null) writer.Close();
                        }

                        return 1;
                    }
                    else if (result == DialogResult.Cancel)
                    {
                        return -1;
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Opens the supplier editor on the current list and adopts its selection on OK. The combo
        /// is rebound to the dialog's supplier list whatever the result, with the handler detached
        /// so rebinding cannot overwrite the label's supplier.
        /// </summary>
        private void btnEditCompanies_Click(object sender, EventArgs e)
        {
            using (frmSupplierInfo suppliers = new frmSupplierInfo(m_GhsDatabase, (GhsSupplierCollection)cmbSuppliers.DataSource))
            {
                suppliers.SelectedSupplier = m_GhsLabel.Supplier;
                if (suppliers.ShowDialog() == DialogResult.OK)
                    m_GhsLabel.Supplier = suppliers.SelectedSupplier;

                cmbSuppliers.SelectedIndexChanged -= new EventHandler(this.cmbCompanies_SelectedIndexChanged);
                cmbSuppliers.DataSource = suppliers.Suppliers;
                cmbSuppliers.SelectedItem = m_GhsLabel.Supplier;
                cmbSuppliers.SelectedIndexChanged += new EventHandler(this.cmbCompanies_SelectedIndexChanged);
            }
        }
        private void cmbCompanies_SelectedIndexChanged(object sender, EventArgs e)
        {
            m_GhsLabel.Supplier = (GhsSupplier)cmbSuppliers.SelectedItem;
        }
        /// <summary>
        /// The number boxes write straight into the label; the preview updates only on the next
        /// refresh.
        /// </summary>
        private void txtUNNumber_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.UNNumber = txtUNNumber.Text;
        }
        private void txtCASNumber_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.CASNumber = txtCASNumber.Text;
        }
        private void txtECNumber_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.ECNumber = txtECNumber.Text;
        }

        /// <summary>
        /// Filters the view with a LIKE prefix match on the column named by type with its spaces
        /// removed. For example, "Product Name" and "ab" give ProductName LIKE 'ab%'. The current
        /// label is kept if it is among the results; otherwise the first match is loaded, and no
        /// matches gives a blank label. Returns that column's values in view order.
        /// </summary>
        public string[] SearchDatabase(string search, string type)
        {
            List<string> result = new List<string>();
            //removes the space in 'Product Name'
            string columnName = type.Replace(" ", string.Empty);

            // Off Mono, single quotes are doubled so a value such as it's stays inside the
            // literal; Mono uses its own escaping routine.
            m_ProductIds.DefaultView.RowFilter = string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0} LIKE '{1}%'", columnName, MonoSupport.IsRunningOnMono? MonoSupport.EscapeCharsForRowFilter(search) : search.Replace("'", "''"));
            m_RecordIndex = 0;
            if (m_ProductIds.DefaultView.Count != 0)
            {
                // When the first row is not the current product, DataView.Find searches the sort
                // key, ProductName, for the current name. A hit only moves the index, with no
                // reload.
                if (m_GhsLabel.ProductId != Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture))
                {
                    int index = m_ProductIds.DefaultView.Find(m_GhsLabel.ProductName);
                    if (index != -1)
                        m_RecordIndex = index;
                    else
                    {
                        m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                        RefreshViewLabelElements();
                        CheckViewLabelElements();
                    }
                }

                foreach (DataRowView row in m_ProductIds.DefaultView)
                    result.Add(row[columnName].ToString());
            }
            else
            {
                m_GhsLabel = new GhsLabel((GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }

            return result.ToArray();
        }
        /// <summary>
        /// Removes the filter and loads the first row, even if the current label sits elsewhere in
        /// the list. With an empty table the label is left as it was.
        /// </summary>
        public void ClearSearch()
        {
            m_ProductIds.DefaultView.RowFilter = string.Empty;
            m_RecordIndex = 0;
            if (m_ProductIds.DefaultView.Count != 0)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], System.Globalization.CultureInfo.InvariantCulture), (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
                CheckViewLabelElements();
            }
        }

        /// <summary>
        /// Writes the text into the label and the preview, then colours the box gold when the
        /// preview reports truncation.
        /// </summary>
        private void txtPrecaution_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.PrecautionaryMeasures = txtPrecaution.Text;
            PrecautionaryStatements.PrintText = txtPrecaution.Text;
            if (PrecautionaryStatements.IsTruncated)
                txtPrecaution.BackColor = System.Drawing.Color.Gold;
            else
                txtPrecaution.BackColor = System.Drawing.SystemColors.Window;
        }
        private void txtSupplemental_TextChanged(object sender, EventArgs e)
        {
            // Returns early until both a label and a bound preview element exist.
            if (m_GhsLabel == null || SupplementalInformation == null) return;
            m_GhsLabel.SupplementalInformation = txtSupplemental.Text;
            SupplementalInformation.PrintText = txtSupplemental.Text;
            if (SupplementalInformation.IsTruncated)
                txtSupplemental.BackColor = System.Drawing.Color.Gold;
            else
                txtSupplemental.BackColor = System.Drawing.SystemColors.Window;
        }
        /// <summary>
        /// Advanced labels edit hazard statements directly. Basic labels edit hazard categories,
        /// limited to four symbols. After OK, the preview and the read-only box are refreshed from
        /// the label's combined hazard statement.
        /// </summary>
        private void btnEditHazards_Click(object sender, EventArgs e)
        {
            if (m_GhsLabel.Advanced)
            {
                using (frmGhsHazardStatements hazards = new frmGhsHazardStatements(m_GhsLabel, m_GhsDatabase))
                {
                    if (hazards.ShowDialog() == DialogResult.OK)
                    {
                        m_GhsLabel.HazardStatements = hazards.HazardStatements;
                        RefreshViewLabelElements();
                        // Setting the box fires txtHazardStatements_TextChanged, which rechecks
                        // truncation on the preview.
                        txtHazardStatements.Text = m_GhsLabel.HazardStatement;
                    }
                }
            }
            else
            {
                using (frmGhsHazardCategories categories = new frmGhsHazardCategories(m_GhsLabel, m_GhsDatabase))
                {
                    categories.MaximumSymbols = 4;
                    if (categories.ShowDialog() == DialogResult.OK)
                    {
                        m_GhsLabel.HazardCategories = categories.HazardCategories;
                        RefreshViewLabelElements();
                        txtHazardStatements.Text = m_GhsLabel.HazardStatement;
                    }
                }
            }
        }
        /// <summary>
        /// The dialog starts from the box's text.
        /// </summary>
        private void btnEditPrecaution_Click(object sender, EventArgs e)
        {
            using (frmPrecautionaryStatements statements = new frmPrecautionaryStatements(m_GhsLabel.Language, m_GhsDatabase))
            {
                statements.PrecautionaryStatements = txtPrecaution.Text;
                // The result is cut to its first 1024 characters; for example, 1500 characters
                // keep positions 0 to 1023.
                if (statements.ShowDialog() == DialogResult.OK)
                    txtPrecaution.Text = statements.PrecautionaryStatements.Length > 1024 ? statements.PrecautionaryStatements.Substring(0, 1024) : statements.PrecautionaryStatements;
            }
        }
        private void txtName_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.ProductName = txtName.Text;
        }
        /// <summary>
        /// Closing is cancelled only when there is unsaved work and the prompt ends in Cancel or a
        /// failed save.
        /// </summary>
        private void frmGHS_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!m_IsSaved && SavePromptCancelable() == DialogResult.Cancel)
                e.Cancel = true;
        }

        /// <summary>
        /// Lets an advanced label pick up to four symbols, then refreshes the preview, which may
        /// switch to another symbol-count panel.
        /// </summary>
        private void btnEditSymbols_Click(object sender, EventArgs e)
        {
            using (frmGhsHazardSymbols hazardSymbols = new frmGhsHazardSymbols(m_GhsLabel.HazardSymbols, m_GhsDatabase))
            {
                hazardSymbols.MaximumSymbols = 4;
                if (hazardSymbols.ShowDialog() == DialogResult.OK)
                {
                    m_GhsLabel.HazardSymbols = hazardSymbols.SelectedHazardSymbols;
                    RefreshViewLabelElements();
                }
            }
        }
        /// <summary>
        /// Asks the label to take the opposite of the button's state. On refusal it shows the
        /// matching error and changes nothing. On success, the signal word controls, the symbols
        /// button and the toggle all follow the label's new Advanced value, and the hazards
        /// button's tooltip describes the mode.
        /// </summary>
        private void tsbtnAdvanced_Click(object sender, EventArgs e)
        {
            if (m_GhsLabel != null && m_DisplayMode != DisplayMode.View)
            {
                if (!m_GhsLabel.SetAdvanced(!tsbtnAdvanced.Checked, m_GhsDatabase))
                {
                    if (tsbtnAdvanced.Checked)
                        MessageBox.Show(oblavia.Ghs.Core.Localizable.CouldNotDisableAdvancedError, oblavia.Ghs.Core.Localizable.SetAdvancedErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    else
                        MessageBox.Show(oblavia.Ghs.Core.Localizable.CouldNotEnableAdvancedError, oblavia.Ghs.Core.Localizable.SetAdvancedErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                cmbSignalWord.SelectedItem = m_GhsLabel.SignalWord;
                // The toggle and the three controls' Visible flags all take the label's Advanced
                // value.
                tsbtnAdvanced.Checked = lblSignalWord.Visible = cmbSignalWord.Visible = btnEditSymbols.Visible = m_GhsLabel.Advanced;
                RefreshViewLabelElements();
                pbLabel.SendToBack();
                if (tsbtnAdvanced.Checked)
                    ttTips.SetToolTip(btnEditHazards, oblavia.Ghs.Core.Localizable.AdvancedModeTip);
                else
                    ttTips.SetToolTip(btnEditHazards, oblavia.Ghs.Core.Localizable.BasicModeTip);
            }
        }
        /// <summary>
        /// Only advanced labels with a real selection take the combo's signal word.
        /// </summary>
        private void cmbSignalWord_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_GhsLabel != null && m_GhsLabel.Advanced && cmbSignalWord.SelectedIndex != -1)
                m_GhsLabel.SignalWord = (GhsSignalWord)cmbSignalWord.SelectedItem;
        }

        /// <summary>
        /// Only the preview changes here; the read-only box is filled from the label after the
        /// hazard dialogs.
        /// </summary>
        private void txtHazardStatements_TextChanged(object sender, EventArgs e)
        {
            HazardStatements.PrintText = txtHazardStatements.Text;
            // The normal colour is SystemColors.Control, unlike the Window colour the other edit
            // boxes reset to.
            if (HazardStatements.IsTruncated)
                txtHazardStatements.BackColor = System.Drawing.Color.Gold;
            else
                txtHazardStatements.BackColor = System.Drawing.SystemColors.Control;
        }
        /// <summary>
        /// Shows the sender's Tag text as a warning; a sender without a Tag does nothing.
        /// </summary>
        private void btnWarn_Click(object sender, EventArgs e)
        {
            if (((Control)sender).Tag != null)
                MessageBox.Show(((Control)sender).Tag.ToString(), oblavia.Ghs.Core.Localizable.TextElementWarning, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Only stores the reference; products and languages are not reloaded here.
        /// </summary>
        public void SetDatabase(IGhsDatabase ghsDatabase)
        {
            m_GhsDatabase = ghsDatabase;
        }

        /// <summary>
        /// For each shown symbol, clones its picture box as a control named HazardBorder carrying
        /// the Blank resource image, adds the clone above the original, and switches the original
        /// to the symbol's print image. It alters the template passed in.
        /// </summary>
        private void SeparateSymbolAndBorder(cPanel template)
        {
            cPictureBox hazardBorder;
            foreach (HazardSymbolUiDataPair data in GetHazardSymbolUiDataPairEnumerator(template, m_GhsLabel))
            {
                hazardBorder = (cPictureBox)data.Ui.Clone();
                hazardBorder.Name = "HazardBorder";
                hazardBorder.PrintImage = new SvgImage(oblavia.Ghs.Core.Properties.Resources.Blank);
                template.Controls.Add(hazardBorder);
                hazardBorder.BringToFront();
                data.Ui.PrintImage = data.Data.PrintSymbol;
            }
        }
        /// <summary>
        /// Lazily pairs HazardSymbol1 onward with the label's symbols, up to the smaller of the
        /// picture box count and the symbol count. For example, four boxes and two symbols yield
        /// two pairs. The count is finished before the first yield, so borders added during
        /// iteration do not raise it.
        /// </summary>
        private static System.Collections.IEnumerable GetHazardSymbolUiDataPairEnumerator(cPanel template, GhsLabel label)
        {
            int controlCount = 0;
            foreach (Control c in template.Controls)
            {
                if (c is cPictureBox)
                    controlCount++;
            }
            if (label.HazardSymbols != null)
            {
                for (var i = 0; i < controlCount; i++)
                {
                    if (i < label.HazardSymbols.Count)
                        yield return new HazardSymbolUiDataPair((cPictureBox)template.Controls["HazardSymbol" + (i + 1)], label.HazardSymbols[i]);
                }
            }
        }

        /// <summary>
        /// Draws the record's label onto a caller-supplied Graphics with a 1.0416666 scale, then
        /// restores the current label. An incompatible record shows an error and draws nothing. No
        /// print document, rotation or offsets are involved.
        /// </summary>
        public void PrintDie(DataRecord record, Graphics graphics)
        {
            GhsLabel currentLabel = m_GhsLabel;
            m_GhsLabel = m_GhsDatabase.GetGhsLabel(record.Id, (GhsLanguage)tscmbLanguages.SelectedItem);

            if (!IsRecordCompatible(m_GhsLabel))
            {
                m_GhsLabel = currentLabel;
                return;
            }

            SelectPrintLabel();
            graphics.ScaleTransform(1.0416666f, 1.0416666f);
            m_PrintLabel.Print(graphics);
            m_GhsLabel = currentLabel;
        }
        /// <summary>
        /// Inside this class, MessageBox.Show calls go to this proxy rather than the Windows Forms
        /// type, because a member name is found before an imported type name.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (m_MessageBoxProxy == null)
                    m_MessageBoxProxy = new MessageBoxProxy(this);

                return m_MessageBoxProxy;
            }
        }
        /// <summary>
        /// Disposes the previews, print template, print document, border panels and data tables
        /// along with the designer components.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                if (components != null)
                    components.Dispose();
                if (m_ViewLabel1 != null)
                    m_ViewLabel1.Dispose();
                if (m_ViewLabel2 != null)
                    m_ViewLabel2.Dispose();
                if (m_ViewLabel3 != null)
                    m_ViewLabel3.Dispose();
                if (m_ViewLabel4 != null)
                    m_ViewLabel4.Dispose();
                if (m_ViewLabel != null)
                    m_ViewLabel.Dispose();
                if (m_PrintLabel != null)
                    m_PrintLabel.Dispose();
                if (m_PrintDocument != null)
                    m_PrintDocument.Dispose();
                if (m_SuplInfoBorder != null)
                    m_SuplInfoBorder.Dispose();
                if (m_PStateBorder != null)
                    m_PStateBorder.Dispose();
                if (m_HStateBorder != null)
                    m_HStateBorder.Dispose();
                if (m_ProductIds != null)
                    m_ProductIds.Dispose();
                if (m_Strings != null)
                    m_Strings.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the controls, applies the localized resources for text and layout, fills the
        /// five print size entries from resources, and wires every event handler used above.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmGHS));
            this.pnlNewMessage = new System.Windows.Forms.Panel();
            this.lblClick = new System.Windows.Forms.Label();
            this.lblNewMessage = new System.Windows.Forms.Label();
            this.lblSignalWord = new System.Windows.Forms.Label();
            this.cmbSignalWord = new System.Windows.Forms.ComboBox();
            this.btnEditSymbols = new System.Windows.Forms.Button();
            this.lblSupplier = new System.Windows.Forms.Label();
            this.txtHazardStatements = new System.Windows.Forms.TextBox();
            this.btnEditPrecaution = new System.Windows.Forms.Button();
            this.btnEditSupplemental = new System.Windows.Forms.Button();
            this.lblSupplemental = new System.Windows.Forms.Label();
            this.txtSupplemental = new System.Windows.Forms.TextBox();
            this.txtPrecaution = new System.Windows.Forms.TextBox();
            this.btnEditHazards = new System.Windows.Forms.Button();
            this.lblUNNumber = new System.Windows.Forms.Label();
            this.txtUNNumber = new System.Windows.Forms.TextBox();
            this.lblCASNumber = new System.Windows.Forms.Label();
            this.txtCASNumber = new System.Windows.Forms.TextBox();
            this.btnEditSuppliers = new System.Windows.Forms.Button();
            this.cmbSuppliers = new System.Windows.Forms.ComboBox();
            this.lblPrecaution = new System.Windows.Forms.Label();
            this.lblHazardStatements = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.tsControls = new System.Windows.Forms.ToolStrip();
            this.tsbtnAdvanced = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tslblPrintSize = new System.Windows.Forms.ToolStripLabel();
            this.tscmbPrintSizes = new System.Windows.Forms.ToolStripComboBox();
            this.tsbtnExport = new System.Windows.Forms.ToolStripButton();
            this.tscmbLanguages = new System.Windows.Forms.ToolStripComboBox();
            this.tslblLanguage = new System.Windows.Forms.ToolStripLabel();
            this.ttTips = new System.Windows.Forms.ToolTip(this.components);
            this.pbLabel = new System.Windows.Forms.PictureBox();
            this.pnlWarning = new System.Windows.Forms.Panel();
            this.lblWarning = new System.Windows.Forms.Label();
            this.lbInvalids = new System.Windows.Forms.ListBox();
            this.txtECNumber = new System.Windows.Forms.TextBox();
            this.lblECNumber = new System.Windows.Forms.Label();
            this.pnlNewMessage.SuspendLayout();
            this.tsControls.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbLabel)).BeginInit();
            this.pnlWarning.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlNewMessage
            // 
            resources.ApplyResources(this.pnlNewMessage, "pnlNewMessage");
            this.pnlNewMessage.BackColor = System.Drawing.SystemColors.Window;
            this.pnlNewMessage.Controls.Add(this.lblClick);
            this.pnlNewMessage.Controls.Add(this.lblNewMessage);
            this.pnlNewMessage.Name = "pnlNewMessage";
            this.ttTips.SetToolTip(this.pnlNewMessage, resources.GetString("pnlNewMessage.ToolTip"));
            // 
            // lblClick
            // 
            resources.ApplyResources(this.lblClick, "lblClick");
            this.lblClick.Name = "lblClick";
            this.ttTips.SetToolTip(this.lblClick, resources.GetString("lblClick.ToolTip"));
            // 
            // lblNewMessage
            // 
            resources.ApplyResources(this.lblNewMessage, "lblNewMessage");
            this.lblNewMessage.Image = oblavia.GHS.International.Properties.Resources.NewDocumentHS;
            this.lblNewMessage.Name = "lblNewMessage";
            this.ttTips.SetToolTip(this.lblNewMessage, resources.GetString("lblNewMessage.ToolTip"));
            // 
            // lblSignalWord
            // 
            resources.ApplyResources(this.lblSignalWord, "lblSignalWord");
            this.lblSignalWord.BackColor = System.Drawing.Color.White;
            this.lblSignalWord.Name = "lblSignalWord";
            this.ttTips.SetToolTip(this.lblSignalWord, resources.GetString("lblSignalWord.ToolTip"));
            // 
            // cmbSignalWord
            // 
            resources.ApplyResources(this.cmbSignalWord, "cmbSignalWord");
            this.cmbSignalWord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSignalWord.FormattingEnabled = true;
            this.cmbSignalWord.Name = "cmbSignalWord";
            this.ttTips.SetToolTip(this.cmbSignalWord, resources.GetString("cmbSignalWord.ToolTip"));
            this.cmbSignalWord.SelectedIndexChanged += new System.EventHandler(this.cmbSignalWord_SelectedIndexChanged);
            // 
            // btnEditSymbols
            // 
            resources.ApplyResources(this.btnEditSymbols, "btnEditSymbols");
            this.btnEditSymbols.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditSymbols.Name = "btnEditSymbols";
            this.ttTips.SetToolTip(this.btnEditSymbols, resources.GetString("btnEditSymbols.ToolTip"));
            this.btnEditSymbols.UseVisualStyleBackColor = false;
            this.btnEditSymbols.Click += new System.EventHandler(this.btnEditSymbols_Click);
            // 
            // lblSupplier
            // 
            resources.ApplyResources(this.lblSupplier, "lblSupplier");
            this.lblSupplier.BackColor = System.Drawing.Color.White;
            this.lblSupplier.Name = "lblSupplier";
            this.ttTips.SetToolTip(this.lblSupplier, resources.GetString("lblSupplier.ToolTip"));
            // 
            // txtHazardStatements
            // 
            resources.ApplyResources(this.txtHazardStatements, "txtHazardStatements");
            this.txtHazardStatements.Name = "txtHazardStatements";
            this.txtHazardStatements.ReadOnly = true;
            this.ttTips.SetToolTip(this.txtHazardStatements, resources.GetString("txtHazardStatements.ToolTip"));
            this.txtHazardStatements.TextChanged += new System.EventHandler(this.txtHazardStatements_TextChanged);
            // 
            // btnEditPrecaution
            // 
            resources.ApplyResources(this.btnEditPrecaution, "btnEditPrecaution");
            this.btnEditPrecaution.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditPrecaution.Name = "btnEditPrecaution";
            this.ttTips.SetToolTip(this.btnEditPrecaution, resources.GetString("btnEditPrecaution.ToolTip"));
            this.btnEditPrecaution.UseVisualStyleBackColor = false;
            this.btnEditPrecaution.Click += new System.EventHandler(this.btnEditPrecaution_Click);
            // 
            // btnEditSupplemental
            // 
            resources.ApplyResources(this.btnEditSupplemental, "btnEditSupplemental");
            this.btnEditSupplemental.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditSupplemental.Name = "btnEditSupplemental";
            this.ttTips.SetToolTip(this.btnEditSupplemental, resources.GetString("btnEditSupplemental.ToolTip"));
            this.btnEditSupplemental.UseVisualStyleBackColor = false;
            // 
            // lblSupplemental
            // 
            resources.ApplyResources(this.lblSupplemental, "lblSupplemental");
            this.lblSupplemental.BackColor = System.Drawing.Color.White;
            this.lblSupplemental.Name = "lblSupplemental";
            this.ttTips.SetToolTip(this.lblSupplemental, resources.GetString("lblSupplemental.ToolTip"));
            // 
            // txtSupplemental
            // 
            resources.ApplyResources(this.txtSupplemental, "txtSupplemental");
            this.txtSupplemental.Name = "txtSupplemental";
            this.ttTips.SetToolTip(this.txtSupplemental, resources.GetString("txtSupplemental.ToolTip"));
            this.txtSupplemental.TextChanged += new System.EventHandler(this.txtSupplemental_TextChanged);
            // 
            // txtPrecaution
            // 
            resources.ApplyResources(this.txtPrecaution, "txtPrecaution");
            this.txtPrecaution.Name = "txtPrecaution";
            this.ttTips.SetToolTip(this.txtPrecaution, resources.GetString("txtPrecaution.ToolTip"));
            this.txtPrecaution.TextChanged += new System.EventHandler(this.txtPrecaution_TextChanged);
            // 
            // btnEditHazards
            // 
            resources.ApplyResources(this.btnEditHazards, "btnEditHazards");
            this.btnEditHazards.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditHazards.Name = "btnEditHazards";
            this.ttTips.SetToolTip(this.btnEditHazards, resources.GetString("btnEditHazards.ToolTip"));
            this.btnEditHazards.UseVisualStyleBackColor = false;
            this.btnEditHazards.Click += new System.EventHandler(this.btnEditHazards_Click);
            // 
            // lblUNNumber
            // 
            resources.ApplyResources(this.lblUNNumber, "lblUNNumber");
            this.lblUNNumber.BackColor = System.Drawing.Color.White;
            this.lblUNNumber.Name = "lblUNNumber";
            this.ttTips.SetToolTip(this.lblUNNumber, resources.GetString("lblUNNumber.ToolTip"));
            // 
            // txtUNNumber
            // 
            resources.ApplyResources(this.txtUNNumber, "txtUNNumber");
            this.txtUNNumber.Name = "txtUNNumber";
            this.ttTips.SetToolTip(this.txtUNNumber, resources.GetString("txtUNNumber.ToolTip"));
            this.txtUNNumber.TextChanged += new System.EventHandler(this.txtUNNumber_TextChanged);
            // 
            // lblCASNumber
            // 
            resources.ApplyResources(this.lblCASNumber, "lblCASNumber");
            this.lblCASNumber.BackColor = System.Drawing.Color.White;
            this.lblCASNumber.Name = "lblCASNumber";
            this.ttTips.SetToolTip(this.lblCASNumber, resources.GetString("lblCASNumber.ToolTip"));
            // 
            // txtCASNumber
            // 
            resources.ApplyResources(this.txtCASNumber, "txtCASNumber");
            this.txtCASNumber.Name = "txtCASNumber";
            this.ttTips.SetToolTip(this.txtCASNumber, resources.GetString("txtCASNumber.ToolTip"));
            this.txtCASNumber.TextChanged += new System.EventHandler(this.txtCASNumber_TextChanged);
            // 
            // btnEditSuppliers
            // 
            resources.ApplyResources(this.btnEditSuppliers, "btnEditSuppliers");
            this.btnEditSuppliers.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditSuppliers.Name = "btnEditSuppliers";
            this.ttTips.SetToolTip(this.btnEditSuppliers, resources.GetString("btnEditSuppliers.ToolTip"));
            this.btnEditSuppliers.UseVisualStyleBackColor = false;
            this.btnEditSuppliers.Click += new System.EventHandler(this.btnEditCompanies_Click);
            // 
            // cmbSuppliers
            // 
            resources.ApplyResources(this.cmbSuppliers, "cmbSuppliers");
            this.cmbSuppliers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSuppliers.FormattingEnabled = true;
            this.cmbSuppliers.Name = "cmbSuppliers";
            this.ttTips.SetToolTip(this.cmbSuppliers, resources.GetString("cmbSuppliers.ToolTip"));
            this.cmbSuppliers.SelectedIndexChanged += new System.EventHandler(this.cmbCompanies_SelectedIndexChanged);
            // 
            // lblPrecaution
            // 
            resources.ApplyResources(this.lblPrecaution, "lblPrecaution");
            this.lblPrecaution.BackColor = System.Drawing.Color.White;
            this.lblPrecaution.Name = "lblPrecaution";
            this.ttTips.SetToolTip(this.lblPrecaution, resources.GetString("lblPrecaution.ToolTip"));
            // 
            // lblHazardStatements
            // 
            resources.ApplyResources(this.lblHazardStatements, "lblHazardStatements");
            this.lblHazardStatements.BackColor = System.Drawing.Color.White;
            this.lblHazardStatements.Name = "lblHazardStatements";
            this.ttTips.SetToolTip(this.lblHazardStatements, resources.GetString("lblHazardStatements.ToolTip"));
            // 
            // txtName
            // 
            resources.ApplyResources(this.txtName, "txtName");
            this.txtName.BackColor = System.Drawing.Color.White;
            this.txtName.Name = "txtName";
            this.ttTips.SetToolTip(this.txtName, resources.GetString("txtName.ToolTip"));
            this.txtName.TextChanged += new System.EventHandler(this.txtName_TextChanged);
            // 
            // tsControls
            // 
            resources.ApplyResources(this.tsControls, "tsControls");
            this.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tsControls.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbtnAdvanced,
            this.toolStripSeparator1,
            this.tslblPrintSize,
            this.tscmbPrintSizes,
            this.tsbtnExport,
            this.tscmbLanguages,
            this.tslblLanguage});
            this.tsControls.Name = "tsControls";
            this.ttTips.SetToolTip(this.tsControls, resources.GetString("tsControls.ToolTip"));
            // 
            // tsbtnAdvanced
            // 
            resources.ApplyResources(this.tsbtnAdvanced, "tsbtnAdvanced");
            this.tsbtnAdvanced.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsbtnAdvanced.Name = "tsbtnAdvanced";
            this.tsbtnAdvanced.Click += new System.EventHandler(this.tsbtnAdvanced_Click);
            // 
            // toolStripSeparator1
            // 
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // tslblPrintSize
            // 
            resources.ApplyResources(this.tslblPrintSize, "tslblPrintSize");
            this.tslblPrintSize.Name = "tslblPrintSize";
            // 
            // tscmbPrintSizes
            // 
            resources.ApplyResources(this.tscmbPrintSizes, "tscmbPrintSizes");
            this.tscmbPrintSizes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.tscmbPrintSizes.Items.AddRange(new object[] {
            resources.GetString("tscmbPrintSizes.Items"),
            resources.GetString("tscmbPrintSizes.Items1"),
            resources.GetString("tscmbPrintSizes.Items2"),
            resources.GetString("tscmbPrintSizes.Items3"),
            resources.GetString("tscmbPrintSizes.Items4")});
            this.tscmbPrintSizes.Name = "tscmbPrintSizes";
            // 
            // tsbtnExport
            // 
            resources.ApplyResources(this.tsbtnExport, "tsbtnExport");
            this.tsbtnExport.Name = "tsbtnExport";
            this.tsbtnExport.Click += new System.EventHandler(this.tsbtnExport_Click);
            // 
            // tscmbLanguages
            // 
            resources.ApplyResources(this.tscmbLanguages, "tscmbLanguages");
            this.tscmbLanguages.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tscmbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.tscmbLanguages.Name = "tscmbLanguages";
            this.tscmbLanguages.SelectedIndexChanged += new System.EventHandler(this.tscmbLanguages_SelectedIndexChanged);
            // 
            // tslblLanguage
            // 
            resources.ApplyResources(this.tslblLanguage, "tslblLanguage");
            this.tslblLanguage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tslblLanguage.Name = "tslblLanguage";
            // 
            // pbLabel
            // 
            resources.ApplyResources(this.pbLabel, "pbLabel");
            this.pbLabel.Name = "pbLabel";
            this.pbLabel.TabStop = false;
            this.ttTips.SetToolTip(this.pbLabel, resources.GetString("pbLabel.ToolTip"));
            // 
            // pnlWarning
            // 
            resources.ApplyResources(this.pnlWarning, "pnlWarning");
            this.pnlWarning.BackColor = System.Drawing.Color.White;
            this.pnlWarning.Controls.Add(this.lblWarning);
            this.pnlWarning.Controls.Add(this.lbInvalids);
            this.pnlWarning.Name = "pnlWarning";
            this.ttTips.SetToolTip(this.pnlWarning, resources.GetString("pnlWarning.ToolTip"));
            // 
            // lblWarning
            // 
            resources.ApplyResources(this.lblWarning, "lblWarning");
            this.lblWarning.Name = "lblWarning";
            this.ttTips.SetToolTip(this.lblWarning, resources.GetString("lblWarning.ToolTip"));
            // 
            // lbInvalids
            // 
            resources.ApplyResources(this.lbInvalids, "lbInvalids");
            this.lbInvalids.FormattingEnabled = true;
            this.lbInvalids.Name = "lbInvalids";
            this.ttTips.SetToolTip(this.lbInvalids, resources.GetString("lbInvalids.ToolTip"));
            // 
            // txtECNumber
            // 
            resources.ApplyResources(this.txtECNumber, "txtECNumber");
            this.txtECNumber.Name = "txtECNumber";
            this.ttTips.SetToolTip(this.txtECNumber, resources.GetString("txtECNumber.ToolTip"));
            this.txtECNumber.TextChanged += new System.EventHandler(this.txtECNumber_TextChanged);
            // 
            // lblECNumber
            // 
            resources.ApplyResources(this.lblECNumber, "lblECNumber");
            this.lblECNumber.BackColor = System.Drawing.Color.White;
            this.lblECNumber.Name = "lblECNumber";
            this.ttTips.SetToolTip(this.lblECNumber, resources.GetString("lblECNumber.ToolTip"));
            // 
            // frmGHS
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.AppWorkspace;
            this.ControlBox = false;
            this.Controls.Add(this.txtECNumber);
            this.Controls.Add(this.lblECNumber);
            this.Controls.Add(this.pnlNewMessage);
            this.Controls.Add(this.pnlWarning);
            this.Controls.Add(this.tsControls);
            this.Controls.Add(this.txtName);
            this.Controls.Add(this.lblHazardStatements);
            this.Controls.Add(this.lblSignalWord);
            this.Controls.Add(this.lblPrecaution);
            this.Controls.Add(this.cmbSignalWord);
            this.Controls.Add(this.cmbSuppliers);
            this.Controls.Add(this.btnEditSymbols);
            this.Controls.Add(this.btnEditSuppliers);
            this.Controls.Add(this.lblSupplier);
            this.Controls.Add(this.txtCASNumber);
            this.Controls.Add(this.txtHazardStatements);
            this.Controls.Add(this.lblCASNumber);
            this.Controls.Add(this.btnEditPrecaution);
            this.Controls.Add(this.txtUNNumber);
            this.Controls.Add(this.btnEditSupplemental);
            this.Controls.Add(this.lblUNNumber);
            this.Controls.Add(this.lblSupplemental);
            this.Controls.Add(this.btnEditHazards);
            this.Controls.Add(this.txtSupplemental);
            this.Controls.Add(this.txtPrecaution);
            this.Controls.Add(this.pbLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmGHS";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.ttTips.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmGHS_FormClosing);
            this.pnlNewMessage.ResumeLayout(false);
            this.pnlNewMessage.PerformLayout();
            this.tsControls.ResumeLayout(false);
            this.tsControls.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbLabel)).EndInit();
            this.pnlWarning.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
