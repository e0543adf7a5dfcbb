/*
 * Shows a hazard label as an on-screen preview built from embedded dlpx template resources,
 * overlays WinForms editors on the template's fields in edit and new modes, and fills a second,
 * separate template panel from the same GhsLabel for printing and export. Products come from
 * IGhsDatabase into m_ProductIds, and m_RecordIndex points into that table's name-sorted, possibly
 * filtered DefaultView; navigation, search, save and delete keep that index and m_GhsLabel in
 * step. The checked style menu item, and for template families the label's hazard-symbol count,
 * picks the template; SelectViewLabel and SelectPrintLabel each repeat that choice for their own
 * panel. After a change to the label, language or style, RefreshViewLabelElements rebuilds the
 * preview, and CheckViewLabelElements adds red or gold borders around fields that overflow or lack
 * translations. The per-language m_Strings dictionary supplies header and disclaimer text to both
 * panels.
 */
using System;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using oblavia.Ghs.Core;
using System.Data;
using EditModule;
using System.IO;
using System.Xml.Serialization;
using System.Xml;
using System.Collections;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;
using System.Collections.Generic;
using System.Text;
using System.Globalization;
using oblavia.Ghs.Osha.Properties;

namespace oblavia.Ghs.Osha
{
    /// <summary>
    /// The blank form for editing and printing Osha labels.
    /// </summary>
    public class frmMain : Form
    {

        /// <summary>
        /// A template whose file name contains this text becomes its own menu item. Any other name
        /// is grouped into a family keyed by size, with one variant per symbol count. Both
        /// InitializeInterface and the two Select*Label methods test with a plain substring
        /// Contains, so the text may appear anywhere in the name.
        /// </summary>
        private const string TMPLT_NO_FAMILY_ID = "Single";

        /// <summary>
        /// PauseDrawing sends this message with wParam 0 and ResumeDrawing sends it with wParam 1.
        /// Every RefreshViewLabelElements brackets its work between the two calls.
        /// </summary>
        private const int WM_SETREDRAW = 0x000B;       // sets the redraw flag of the target control

        /// <summary>
        /// Gets the current display mode of the label.
        /// </summary>
        public DisplayMode DisplayMode
        {
            get { return m_DisplayMode; }
        }

        /// <summary>
        /// Gets the name of the current product.
        /// </summary>
        public string RecordName
        {
            // Reads through m_GhsLabel, so a label must have been created or loaded first;
            // DeleteRecord uses this name in its prompt.
            get { return m_GhsLabel.ProductName; }
        }

        /// <summary>
        /// Gets the index of the current product.
        /// </summary>
        public int RecordIndex
        {
            // -1 means no stored record is shown, as with a new label or an empty database.
            // Otherwise this is a position in m_ProductIds.DefaultView, not in Rows, so it refers
            // to a different product whenever the RowFilter changes.
            get { return m_RecordIndex; }
        }

        /// <summary>
        /// Gets the number of products in the database.
        /// </summary>
        public int RecordTotal
        {
            // Counts the filtered view, so while a search is active this is smaller than the
            // table's row count.
            get { return m_ProductIds.DefaultView.Count; }
        }

        /// <summary>
        /// Returns the optimal die size for use when printing.
        /// </summary>
        public System.Drawing.Size DieSize
        {
            get { return m_ViewLabel.PrintSize; }
        }

        /// <summary>
        /// Builds a new collection on each call from every row of m_ProductIds, ignoring the view's
        /// filter and sort. Columns are read by position: 0 id, 1 name, 2 UN, 3 CAS, 4 EC. That is
        /// the same order as the fallback table built in InitializeInterface.
        /// </summary>
        public RecordCollection Records
        {
            get
            {
                RecordCollection records = new RecordCollection();
                GhsDataRecord record;

                foreach (DataRow row in m_ProductIds.Rows)
                {
                    // Convert.ToInt32 throws if the first column holds DBNull or a value that is
                    // not numeric.
                    record = new GhsDataRecord(Convert.ToInt32(row[0], CultureInfo.InvariantCulture));
                    record.Name = row[1].ToString();
                    record.UNNumber = row[2].ToString();
                    record.CASNumber = row[3].ToString();
                    record.ECNumber = row[4].ToString();
                    records.Add(record);
                }

                // Orders records by Name using the current culture. The comparer throws
                // ArgumentException if an item is not a GhsDataRecord, but every item added above
                // is one.
                records.Sort(delegate(object x, object y)
                {
                    GhsDataRecord recordX = x as GhsDataRecord;
                    GhsDataRecord recordY = y as GhsDataRecord;
                    if (recordX == null || recordY == null)
                    {
                        throw new ArgumentException();
                    }
                    return string.Compare(recordX.Name, recordY.Name, StringComparison.CurrentCulture);
                });

                return records;
            }
        }

        ////////////////
        // PRIVATES   //
        ////////////////
        private int m_RecordIndex = -1;
        /// <summary>
        /// SetUpEditControls fills this list once. ShowEditControls and HideEditControls toggle
        /// visibility across it. The signal word combo, its caption and the symbols button are
        /// handled apart from the list because they appear only in Advanced mode.
        /// </summary>
        private List<Control> EditControls = new List<Control>();
        /// <summary>
        /// Set to false on entering edit or new mode. Set to true after a successful Save, or when
        /// the user answers No to a save prompt. SetUpDisplayMode, SetUpNewMode and FormClosing
        /// prompt only while it is false.
        /// </summary>
        private bool m_IsSaved = true;
        /// <summary>
        /// Rebuilt in SetViewLabel from each view-label control whose name contains "Header".
        /// RefreshViewLabelHeaders fills their text, and ShowEditControls forces them visible.
        /// </summary>
        private List<Control> SectionHeaders = new List<Control>();
        /// <summary>
        /// Language-specific text keyed by StringName, refilled by ChangeLanguage. Keys follow the
        /// pattern "&lt;controlName&gt;Text", plus fixed keys such as "UNNumberHeaderText" and
        /// "DisclaimerText". Indexer lookups require the key to exist; only the header loops check
        /// with ContainsKey first.
        /// </summary>
        private Dictionary<string, string> m_Strings = new Dictionary<string, string>();
        /// <summary>
        /// Holds the remaining copy count while Print or QuickPrint sends one job per copy to
        /// printers matched by ToroSupport or DL4000Support. It starts at -1 and is 0 after such a
        /// loop.
        /// </summary>
        private int m_SpecialCopies = -1;
        /// <summary>
        /// The label currently shown or edited. PrintAll, PrintSelection, PrintCustom and PrintDie
        /// swap it for each product and restore the previous one afterwards.
        /// </summary>
        private GhsLabel m_GhsLabel;
        /// <summary>
        /// Preview panel hosted inside pbLabel. SetViewLabel replaces it when a different template
        /// is chosen, and the old panel stays cached in its GhsTemplate.
        /// </summary>
        private cPanel m_ViewLabel;
        /// <summary>
        /// Panel used for printing and export, kept apart from the preview. ManagePrintLabel
        /// creates it with Clone from the selected template's cached preview. Text and fonts
        /// written to it here leave m_ViewLabel alone.
        /// </summary>
        private cPanel m_PrintLabel;
        /// <summary>
        /// SetUpEditMode, SetUpDisplayMode and SetUpNewMode assign this last, so while they run it
        /// still holds the previous mode, which they test to decide what to show or hide.
        /// </summary>
        private DisplayMode m_DisplayMode;
        /// <summary>
        /// Host supplying the database, default font family, print offsets and status text.
        /// InitializeInterface reads m_Main.DatabaseLoaded during construction, so a non-null host
        /// is required.
        /// </summary>
        private MainControl m_Main;
        private string[] m_Args;
        private bool m_PrintFitChecked;
        /// <summary>
        /// Replaced on every Print, QuickPrint and PrintPreview call; Dispose disposes the most
        /// recent one.
        /// </summary>
        private GhsPrintDocument m_PrintDocument;

        #region overridable cswaptextboxes
        /// <summary>
        /// Each field in this region points into m_ViewLabel's controls, looked up by name and
        /// reassigned in SetViewLabel for every template shown. UNNumber, CASNumber, ECNumber,
        /// SupplementalInformation, SupplierIdentification, FirstAidMeasures, FireFightingMeasures
        /// and Disclaimer are null when the template lacks them, and the code checks them before
        /// use.
        /// </summary>
        private cSwapTextBox ProductIdentifier;
        private cSwapTextBox UNNumber;
        private cSwapTextBox CASNumber;
        private cSwapTextBox ECNumber;
        private cSwapTextBox SignalWord;
        private cSwapTextBox HazardStatements;
        private cSwapTextBox PrecautionaryStatements;
        private cTransparentLabelBase SupplementalInformation;
        private cTransparentLabelBase SupplierIdentification;
        private cSwapTextBox FirstAidMeasures;
        private cSwapTextBox FireFightingMeasures;
        private cTransparentLabelBase Disclaimer;
        /// <summary>
        /// Holds the controls named HazardSymbol1, HazardSymbol2 and so on, in order, up to the
        /// first missing number. Its Length is the template's symbol capacity, used for every
        /// overflow test against the label's symbol count.
        /// </summary>
        private cPictureBox[] HazardSymbols;
        #endregion
        /// <summary>
        /// Overlay panels that CheckViewLabelElements adds to m_ViewLabel only while a field
        /// overflows or lacks translations. SetViewLabel sets their bounds: each text field's
        /// bounds grown by one pixel per side, while the symbols border takes the union of the
        /// symbol slots.
        /// </summary>
        private cTransparentPanel m_SuplInfoBorder;
        private cTransparentPanel m_PStateBorder;
        private cTransparentPanel m_HStateBorder;
        private cTransparentPanel m_FirstAidBorder;
        private cTransparentPanel m_FireFightingBorder;
        private cTransparentPanel m_SymbolsBorder;

        /// <summary>
        /// Product list. Its DefaultView is sorted by ProductName, SearchDatabase sets a row filter
        /// on it, and m_RecordIndex indexes that view.
        /// </summary>
        private DataTable m_ProductIds;
        private string[] m_SearchResults;
        private IGhsDatabase m_GhsDatabase;
        /// <summary>
        /// The template last chosen by SelectViewLabel. Its Family is null for stand-alone
        /// templates; otherwise Family.MaxSymbols limits the hazard category editor and the
        /// overflow line in the invalid-label list.
        /// </summary>
        private GhsTemplate m_SelectedTemplate;
        /// <summary>
        /// Created lazily by the MessageBox property near the end of the class.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

        /////////////////////
        // CONSTRUCTORS    //
        /////////////////////

        /// <summary>
        /// Basic constructor for the main form.
        /// </summary>
        public frmMain() : this(null, null)
        { }

        /// <summary>
        /// Constructor for the main form with the specified <see cref="MainControl"/>.
        /// </summary>
        /// <param name="mc"><see cref="MainControl"/> to use for the main ghs form.</param>
        public frmMain(MainControl mc) : this(mc, null)
        { }

        /// <summary>
        /// Constructor for the main form with the specified <see cref="MainControl"/> and command-line arguments.
        /// </summary>
        /// <param name="mc"><see cref="MainControl"/> to use for the main ghs form.</param>
        /// <param name="args">Command-line arguments to use at initialization.</param>
        public frmMain(MainControl mc, string[] args)
        {
            // Stored only. The form's state is built by InitializeInterface below.
            m_Args = args;
            m_Main = mc;

            // The handler ignores which assembly was requested and always loads the Label Designer
            // module from the "modules" folder under the startup path. It is attached before
            // InitializeInterface, which deserializes templates into EditModule types.
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            InitializeInterface();

            // Assigns a static member of GhsLabel, so this precedence rule applies beyond this
            // form instance and stays in place after the form closes.
            GhsLabel.DefaultSymbolsPrecedenceCallback = new GhsHazardSymbolPrecedenceCallback(frmMain.HazComSymbolsBuilder);
        }


        /// <summary>
        /// args.Name is not consulted: every failed resolution in the AppDomain gets this one file.
        /// Assembly.LoadFile throws if the file is missing.
        /// </summary>
        Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            string assemblyPath = Path.Combine(Application.StartupPath, Path.Combine("modules", "Label Designer.dll"));
            return Assembly.LoadFile(assemblyPath);
        }

        /// <summary>
        /// Fetches a reloaded set of products and sets the label to the first one.
        /// </summary>
        public void ResetGhsProducts()
        {
            // Replaces the table outright, so any previous RowFilter is gone and the new view is
            // unfiltered. Sorting by ProductName is also what lets DefaultView.Find in
            // SearchDatabase look a row up by name.
            m_ProductIds = m_GhsDatabase.GetProducts();
            this.m_ProductIds.DefaultView.Sort = "ProductName ASC";
            // Reset to -1 rather than 0 because no label has been loaded from the new table yet.
            this.m_RecordIndex = -1;

            // An empty database shows the new-record prompt and disables the style menu, since
            // there is no product to lay out.
            if (this.m_ProductIds.Rows.Count == 0)
            {
                this.ShowEmptyDbMessage();
                this.tsddbtnStyle.Enabled = false;
            }
            else
            {
                this.pnlNewMessage.Hide();
                this.tsddbtnStyle.Enabled = true;
            }
        }

        /// <summary>
        /// Reloads the label languages defined by the currently connected database.
        /// </summary>
        public void ResetGhsLanguages()
        {
            // Clearing first keeps languages from a previous database out of the list. Setting
            // SelectedIndex to 0 below raises SelectedIndexChanged, which runs ChangeLanguage and
            // fills m_Strings, so the database must return at least one language.
            tscmbLanguages.Items.Clear();

            foreach (GhsLanguage language in m_GhsDatabase.GetLanguages())
            {
                tscmbLanguages.Items.Add(language);
            }
            tscmbLanguages.SelectedIndex = 0;
        }

        #region InitializeInterface

        /// <summary>
        /// Shows the empty database message and hides the printable elements of the label.
        /// </summary>
        private void ShowEmptyDbMessage()
        {
            // Hides every printable element except the disclaimer and the signal word, which stays
            // on the label (an empty label has none), so an empty database shows only the
            // new-record prompt.
            pnlNewMessage.Show();
            // m_ViewLabel is null until a template has been shown. Before that, only the prompt
            // panel changes.
            if (m_ViewLabel != null)
            {
                foreach (Control control in m_ViewLabel.Controls)
                {
                    // Controls are matched by their Name as stored in the template, not by the
                    // cached field references.
                    if (control.Name != "Disclaimer" && control.Name != "SignalWord")
                    {
                        // Controls that do not implement iPrintableControl are left as they are.
                        iPrintableControl printable = control as iPrintableControl;
                        if (printable != null)
                        {
                            printable.BufferVisible = false;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sets various components of the interface for startup.
        /// </summary>
        private void InitializeInterface()
        {
            // InitializeComponent must run first so the designer controls exist before
            // SetUpEditControls puts them into EditControls.
            InitializeComponent();
            SetUpEditControls();
            HideEditControls();

            tscmbLanguages.Enabled = true;
            // Advanced mode can be toggled only outside display mode; SetUpEditMode and
            // SetUpNewMode enable this button.
            tsbtnAdvanced.Enabled = false;

            // Without a database, the form gets an empty table with the five column names the rest
            // of the class reads. That keeps RecordTotal, Records and the search code working, and
            // the whole form is disabled.
            if (m_Main.DatabaseLoaded)
            {
                m_GhsDatabase = m_Main.IGhsDatabase;
                ResetGhsProducts();
                ResetGhsLanguages();
            }
            else
            {
                m_ProductIds = new DataTable();
                m_ProductIds.Columns.Add("ProductId", typeof(int));
                m_ProductIds.Columns.Add("ProductName", typeof(string));
                m_ProductIds.Columns.Add("UNNumber", typeof(int));
                m_ProductIds.Columns.Add("CASNumber", typeof(int));
                m_ProductIds.Columns.Add("ECNumber", typeof(int));
                this.Enabled = false;
            }

            // Selects the second of the three print-size entries loaded from the form's resources.
            tscmbPrintSizes.SelectedIndex = 1;

            // Both flags are true, so the resource set is created if needed and falls back to
            // parent cultures, and every embedded template is enumerated. Each entry's value must
            // be the UTF-8 bytes of a dlpx XML document, or the byte[] cast below throws.
            var rs = Templates.ResourceManager.GetResourceSet(CultureInfo.InvariantCulture, true, true);

            // Iterate the Templates dynamic resources and register them with the designer.
            foreach (DictionaryEntry template in rs)
            {
                // Parse the OSHA.dlpx and generate the template name.
                var doc = new XmlDocument();
                // A null XmlResolver stops the parser from fetching external DTDs or entities
                // referenced by the resource XML.
                doc.XmlResolver = null;
                doc.LoadXml(System.Text.Encoding.UTF8.GetString((byte[])template.Value));
                // The menu text comes from the dlpx/printable_control/name element, not from the
                // resource key. The resource key is kept separately in GhsTemplate.ResKey for
                // loading the bytes later.
                string name = doc.SelectSingleNode("dlpx/printable_control/name").InnerText;

                // Remove the .dlpx extention.
                string fileName = name.Substring(0, name.LastIndexOf(".dlpx", name.Length, StringComparison.OrdinalIgnoreCase));

                // Split the file name into its parts.
                string[] tmpltSizes = fileName.Split('-');

                // For a name such as "OSHA-4x6-3.dlpx", the file name is "OSHA-4x6-3" and the
                // parts are "OSHA", "4x6" and "3". The family name is the first two parts,
                // "OSHA-4x6", and the digit after it, 3, is the symbol count. If the third part is
                // "fold" in any case, it joins the family name, as in "OSHA-4x6-Fold" with the
                // count read after it. Family names need at least three dash-separated parts.
                if (!fileName.Contains(TMPLT_NO_FAMILY_ID))
                {
                    if (tmpltSizes[2].ToLowerInvariant() != "fold")
                    {
                        name = String.Join("-", tmpltSizes, 0, 2);
                    }
                    else
                    {
                        name = String.Join("-", tmpltSizes, 0, 3);
                    }
                }

                // Stand-alone templates become one menu item each. The item is tagged with a
                // GhsTemplate whose Template panel stays null until it is first shown or printed.
                if (fileName.Contains(TMPLT_NO_FAMILY_ID))
                {
                    ToolStripMenuItem newTsmi = new ToolStripMenuItem(
                        fileName
                        , null
                        , new EventHandler(ChooseStyle)
                    );
                    newTsmi.Tag = new GhsTemplate(fileName, template.Key.ToString(), null);
                    // Name is set to the same text as the menu label, and the sorted insertion
                    // below compares Names.
                    newTsmi.Name = name;

                    // It's stupid that FindByText does a partial comparison but the Tag
                    // property gets ignored 100% of the time for custom menu items.
                    if (tsddbtnStyle.DropDownItems.Count == 0)
                    {
                        tsddbtnStyle.DropDownItems.Add(newTsmi);
                    }
                    else
                    {
                        // Insertion by name: the item goes before the first existing item for
                        // which Compare returns 1. Otherwise it is appended when the loop reaches
                        // the last item, so the list stays in that order as templates arrive.
                        for (int index = 0; index < tsddbtnStyle.DropDownItems.Count; index++)
                        {
                            if (String.Compare(tsddbtnStyle.DropDownItems[index].Name, newTsmi.Name, StringComparison.OrdinalIgnoreCase) == 1)
                            {
                                tsddbtnStyle.DropDownItems.Insert(index, newTsmi);
                                break;
                            }
                            else if (index == tsddbtnStyle.DropDownItems.Count - 1)
                            {
                                tsddbtnStyle.DropDownItems.Add(newTsmi);
                            }
                        }
                    }
                }
                else
                {
                    // Finding by Name locates the family item created by an earlier template of
                    // the same family. The false argument limits the search to the top-level
                    // items.
                    ToolStripItem[] found = tsddbtnStyle.DropDownItems.Find(name, false);
                    ToolStripMenuItem tsmi = null;

                    // The first template of a family creates its menu item. Every later variant
                    // reuses that item and only adds itself to the family.
                    if (found.Length == 0)
                    {
                        tsmi = new ToolStripMenuItem(
                            name
                            , null
                            , new EventHandler(ChooseStyle)
                        );
                        // The middle part, such as "4x6", is split on 'x' into the family's two
                        // dimensions. Parsing uses the invariant culture, so a decimal separator
                        // must be '.'.
                        string[] size = tmpltSizes[1].Split('x');
                        tsmi.Tag = new GhsTemplateFamily(
                            name
                            , Convert.ToSingle(size[0], CultureInfo.InvariantCulture)
                            , Convert.ToSingle(size[1], CultureInfo.InvariantCulture)
                        );
                        tsmi.Name = name;

                        // It's stupid that FindByText does a partial comparison but the Tag
                        // property gets ignored 100% of the time for custom menu items.
                        if (tsddbtnStyle.DropDownItems.Count == 0)
                        {
                            tsddbtnStyle.DropDownItems.Add(tsmi);
                        }
                        else
                        {
                            for (int index = 0; index < tsddbtnStyle.DropDownItems.Count; index++)
                            {
                                // Families are kept in ascending Height order: a new family goes
                                // before the first item with a greater Height, or at the end.
                                // Every existing item's Tag is cast to GhsTemplateFamily here, so
                                // a stand-alone item already in the list makes the cast throw.
                                if (((GhsTemplateFamily)(tsddbtnStyle.DropDownItems[index].Tag)).Height > ((GhsTemplateFamily)tsmi.Tag).Height)
                                {
                                    tsddbtnStyle.DropDownItems.Insert(index, tsmi);
                                    break;
                                }
                                else if (index == tsddbtnStyle.DropDownItems.Count - 1)
                                {
                                    tsddbtnStyle.DropDownItems.Add(tsmi);
                                }
                            }
                        }
                    }
                    else
                    {
                        // Family already exists, so the variant below is added to that item's
                        // GhsTemplateFamily. The variant is keyed by the single character that
                        // follows the family name and its dash; in "OSHA-4x6-3", that is '3'. Only
                        // one digit is read, so keys run from 0 to 9.
                        tsmi = (ToolStripMenuItem)found[0];
                    }

                    // Add the template to its family
                    int maxSymbols = Convert.ToInt32(fileName.Substring(name.Length + 1, 1), CultureInfo.InvariantCulture);
                    ((GhsTemplateFamily)tsmi.Tag).Add(
                        maxSymbols,
                        new GhsTemplate(fileName, template.Key.ToString(), null)
                    );
                }
            }

            // Select the default style
            var BasicDropdownItem = tsddbtnStyle.DropDownItems[0];
            // Defaults to the first item in the menu and switches to the one whose Text is exactly
            // "OSHA-4x6" if such an item exists. DropDownItems[0] throws if no template resources
            // were registered.
            foreach (ToolStripItem sitem in tsddbtnStyle.DropDownItems)
            {
                if (string.Equals(sitem.Text, "OSHA-4x6"))
                {
                    BasicDropdownItem = sitem;
                    break;
                }
            }

            // The chosen item is marked checked. SelectViewLabel, SelectPrintLabel and ChooseStyle
            // all identify the current style by this Checked flag.
            if (BasicDropdownItem is ToolStripMenuItem)
            {
                (BasicDropdownItem as ToolStripMenuItem).Checked = true;
            }
            tsddbtnStyle.Text = BasicDropdownItem.Text;

            // The border panels are created here, but their bounds stay empty until SetViewLabel
            // sizes them around the first template's fields.
            m_SuplInfoBorder = new cTransparentPanel();
            m_PStateBorder = new cTransparentPanel();
            m_HStateBorder = new cTransparentPanel();
            m_FirstAidBorder = new cTransparentPanel();
            m_FireFightingBorder = new cTransparentPanel();
            m_SymbolsBorder = new cTransparentPanel();
        }
        #endregion

        #region SetPrintLabel

        /// <summary>
        /// Handles GhsPrintDocument.Validating, which Print, QuickPrint and PrintPreview attach.
        /// MajorText always cancels after a warning. MinorText and InsufficientSymbols ask the user
        /// and set e.Cancel only on No. Any other severity leaves e.Cancel unchanged.
        /// </summary>
        void m_PrintDocument_Validating(object sender, GhsPrintDocument.ValidationEventArgs e)
        {
            switch (e.Severity)
            {
                case GhsPrintDocument.ValidationSeverity.MajorText:
                    MessageBox.Show(Localizable.GenericTooLongMessage, Core.Localizable.LabelElementsTooLong, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    e.Cancel = true;
                    break;
                case GhsPrintDocument.ValidationSeverity.MinorText:
                    // The message starts with the formatted header for the product, then lists the
                    // invalid elements one per line, a blank line, and the print-anyway prompt.
                    StringBuilder tbString = new StringBuilder();
                    tbString.AppendFormat(Localizable.LabelElementsMayBeClippedWarningFormatted
                        , m_GhsLabel.ProductName, Environment.NewLine);
                    tbString.AppendLine();
                    tbString.Append(String.Join(Environment.NewLine, e.InvalidElements));
                    tbString.AppendLine();
                    tbString.AppendLine();
                    tbString.AppendLine(Localizable.PrintAnywaysPrompt);
                    if (MessageBox.Show(tbString.ToString(), Core.Localizable.LabelElementsTooLong, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                        e.Cancel = true;
                    break;
                case GhsPrintDocument.ValidationSeverity.InsufficientSymbols:
                    StringBuilder esString = new StringBuilder();
                    // The number shown is HazardSymbols.Length, the slot count of the view
                    // template.
                    esString.AppendLine(String.Format(CultureInfo.CurrentCulture
                    , Localizable.ExcessSymbolsNotPrintedWarningFormatted
                    , HazardSymbols.Length));
                    esString.AppendLine();
                    esString.AppendLine(Localizable.PrintAnywaysPrompt);
                    if (MessageBox.Show(esString.ToString(), Core.Localizable.LabelElementsTooLong, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                        e.Cancel = true;
                    break;
            }
        }
        #endregion

        #region SelectViewLabel

        /// <summary>
        /// Turns template bytes into a ready preview panel. It resets the cumulative scale to 1,
        /// hides the highlight and drag-select overlays, computes the editing surface, and shifts
        /// the panel by that surface's offset. The result is cached in a GhsTemplate and reused for
        /// both the preview and Clone.
        /// </summary>
        private cPanel InitializePreview(byte[] template)
        {
            // SetPrintLabel things
            cPanel preview = OpenTemplate(template);

            // ViewLabel things
            preview.CumulativeScale = 1;
            preview.ScaleReset();
            preview.pHighlight.Visible = false;
            preview.pDragSelect.Visible = false;

            preview.SetEditingSurface();
            // Negative offsets put the editing surface's top-left corner at the host's origin. A
            // surface at (20, 15) places the panel at (-20, -15).
            preview.Left = -preview.EditingSurface.Left;
            preview.Top = -preview.EditingSurface.Top;

            return preview;
        }

        /// <summary>
        /// Swaps the preview inside pbLabel, zooms small labels, sizes the form and host, centres
        /// the label, and rebinds every field reference and border to the new panel's controls by
        /// name. ProductIdentifier, SignalWord, HazardStatements and PrecautionaryStatements are
        /// used without null checks, so every template must contain them.
        /// </summary>
        private void SetViewLabel(cPanel viewLabel)
        {
            // The old panel is only removed, not disposed, because it remains cached in its
            // GhsTemplate.Template and is reused if that style is chosen again.
            pbLabel.Controls.Remove(this.m_ViewLabel);
            m_ViewLabel = viewLabel;
            pbLabel.Controls.Add(m_ViewLabel);

            // A label with PrintWidth or PrintHeight under 400 is shown at 200%. For example, 300
            // by 600 gets scale 2, while 500 by 600 stays at 100%.
            if (m_ViewLabel.PrintWidth < 400 || m_ViewLabel.PrintHeight < 400)
            {
                m_ViewLabel.CumulativeScale = 2f;
                this.tsslblZoom.Text = "200%";
                m_ViewLabel.ScaleLabel(m_ViewLabel.CumulativeScale);
            }
            else
            {
                this.tsslblZoom.Text = "100%";
            }

            // AdjustFormSize runs before pbLabel is sized because it needs only the editing
            // surface and the padding.
            this.AdjustFormSize();

            pbLabel.Height = m_ViewLabel.EditingSurface.Height;
            pbLabel.Width = m_ViewLabel.EditingSurface.Width;

            // Same offset as InitializePreview, recomputed here because ScaleLabel may have
            // changed the editing surface.
            m_ViewLabel.Left = -m_ViewLabel.EditingSurface.Left;
            m_ViewLabel.Top = -m_ViewLabel.EditingSurface.Top;

            // The scroll position is reset first so the Left and Top values below are measured
            // from the unscrolled origin of the label area.
            pnlLabelArea.AutoScrollPosition = Point.Empty;
            pbLabel.Left = pnlLabelArea.Padding.Left;
            pbLabel.Top = pnlLabelArea.Padding.Top;

            // A label narrower than the area is centred horizontally. An area 800 wide with a
            // label 500 wide gives Left = 150.
            if (pbLabel.Width < pnlLabelArea.Width)
            {
                pbLabel.Left = (pnlLabelArea.Width - pbLabel.Width) / 2;
            }

            // Centres the new-record prompt across the form's current width.
            this.pnlNewMessage.Left = (this.Width - this.pnlNewMessage.Width) / 2;

            // Controls[name] returns null for a missing name, and a direct cast passes that null
            // through. A control of the wrong type makes the cast throw.
            ProductIdentifier = (cSwapTextBox)m_ViewLabel.Controls["ProductIdentifier"];
            // The name editor borrows the label's print font so typed text matches the preview.
            this.txtName.Font = ProductIdentifier.PrintFont;
            UNNumber = (cSwapTextBox)m_ViewLabel.Controls["UNNumber"];
            CASNumber = (cSwapTextBox)m_ViewLabel.Controls["CASNumber"];
            ECNumber = m_ViewLabel.Controls["ECNumber"] as cSwapTextBox;
            // SignalWord and HazardStatements have no null check here; the border bounds below
            // read HazardStatements' position straight away.
            SignalWord = (cSwapTextBox)m_ViewLabel.Controls["SignalWord"];
            HazardStatements = (cSwapTextBox)m_ViewLabel.Controls["HazardStatements"];

            // The border is inflated by one, so we can adjust it immediately.
            this.m_HStateBorder.Bounds = new Rectangle(
                this.HazardStatements.Left - 1,
                this.HazardStatements.Top - 1,
                HazardStatements.Width + 2,
                HazardStatements.Height + 2);

            this.PrecautionaryStatements = (cSwapTextBox)m_ViewLabel.Controls["PrecautionaryStatements"];

            // The border is inflated by one, so we can adjust it immediately.
            this.m_PStateBorder.Bounds = new Rectangle(
                this.PrecautionaryStatements.Left - 1,
                this.PrecautionaryStatements.Top - 1,
                PrecautionaryStatements.Width + 2,
                PrecautionaryStatements.Height + 2);

            // The template may not implement this.
            this.SupplementalInformation = (cTransparentLabelBase)m_ViewLabel.Controls["SupplementalInfo"];

            // The border is inflated by one, so we can adjust it immediately.
            if (this.SupplementalInformation != null)
            {
                // The border rectangle is the field grown by one pixel on every side. A field at
                // (10, 20) sized 100 by 40 gives (9, 19) sized 102 by 42.
                this.m_SuplInfoBorder.Bounds = new Rectangle(
                    this.SupplementalInformation.Left - 1,
                    this.SupplementalInformation.Top - 1,
                    SupplementalInformation.Width + 2,
                    SupplementalInformation.Height + 2);
            }

            // The template may not implement this.
            this.SupplierIdentification = (cTransparentLabelBase)m_ViewLabel.Controls["SupplierIdentification"];

            // The template may not implement this.
            this.FirstAidMeasures = (cSwapTextBox)m_ViewLabel.Controls["FirstAidMeasures"];

            if (this.FirstAidMeasures != null)
            {
                // The border is inflated by one, so we can adjust it immediately.
                Rectangle firstAidBounds = this.FirstAidMeasures.Bounds;
                // Inflate(1, 1) produces the same one-pixel margin as the explicit rectangles
                // above.
                firstAidBounds.Inflate(1, 1);
                this.m_FirstAidBorder.Bounds = firstAidBounds;
            }

            // The template may not implement this.
            this.FireFightingMeasures = (cSwapTextBox)m_ViewLabel.Controls["FireFightingMeasures"];

            if (this.FireFightingMeasures != null)
            {
                // The border is inflated by one, so we can adjust it immediately.
                Rectangle fireFightingBounds = this.FireFightingMeasures.Bounds;
                fireFightingBounds.Inflate(1, 1);
                this.m_FireFightingBorder.Bounds = fireFightingBounds;
            }

            // The template may not implement this.
            this.Disclaimer = (cTransparentLabelBase)m_ViewLabel.Controls["Disclaimer"];

            // Stops at the first missing number, so a template with HazardSymbol1, 2 and 4 yields
            // only two slots.
            List<cPictureBox> syms = new List<cPictureBox>();
            for (int i = 1; m_ViewLabel.Controls["HazardSymbol" + i] != null; i++)
            {
                syms.Add((cPictureBox)m_ViewLabel.Controls["HazardSymbol" + i]);
            }
            HazardSymbols = syms.ToArray();

            // This border wraps all symbol slots and is not grown.
            this.m_SymbolsBorder.Bounds = GetHazardSymbolsRect();

            // The headers are rebuilt for each template because they come from the new panel's own
            // controls.
            SectionHeaders.Clear();

            foreach (Control control in m_ViewLabel.Controls)
            {
                if (control.Name.Contains("Header"))
                {
                    SectionHeaders.Add(control as cTransparentLabelBase);
                }
            }
        }

        /// <summary>
        /// Sizes the form to fit the toolbar, status bar, editing surface and padding, capped at
        /// the parent's client size. Width and height depend on each other because a capped side
        /// brings a scroll bar for the other. For a surface 600 by 900 in a parent 1000 by 700, the
        /// height is capped to 700. The needed width then grows by the vertical scroll bar's width,
        /// and the width cap is checked again.
        /// </summary>
        private void AdjustFormSize()
        {
            // Ensure the form size accounts for the editing surface scroll bars.
            pbLabel.Focus();
            int formWidth;
            int formHeight;

            Rectangle editingSurface = this.m_ViewLabel.EditingSurface;
            // Needed width is the surface plus the label area's left and right padding.
            formWidth = editingSurface.Width + pnlLabelArea.Padding.Horizontal;
            // Needed height stacks the toolbar, status bar, surface and vertical padding.
            formHeight = tsControls.Height + statusStrip1.Height + m_ViewLabel.EditingSurface.Height + pnlLabelArea.Padding.Vertical;

            // Without a parent, no cap applies and the form takes the full needed size.
            if ((this.Parent != null) && formWidth >= Parent.ClientSize.Width)
            {
                this.Width = Parent.ClientSize.Width;
            }
            else
            {
                this.Width = formWidth;
            }

            // Does the label use horizontal scrolling?
            if (this.Width < formWidth)
            {
                // If the width was capped, a horizontal scroll bar will show, so its height joins
                // the needed height before the height cap is tested.
                formHeight += SystemInformation.HorizontalScrollBarHeight;
            }

            if ((this.Parent != null) && formHeight >= Parent.ClientSize.Height)
            {
                this.Height = Parent.ClientSize.Height;
            }
            else
            {
                this.Height = formHeight;
            }

            // Does the label use vertical scrolling?
            if (this.Height < formHeight)
            {
                // A capped height means a vertical scroll bar, which takes width from the visible
                // area.
                formWidth += SystemInformation.VerticalScrollBarWidth;
            }

            // We may have hit a scrollbar limit earlier.
            if ((this.Parent != null) && formWidth >= Parent.ClientSize.Width)
            {
                // The width is capped again because adding the scroll bar may now exceed the
                // parent.
                this.Width = Parent.ClientSize.Width;
            }
            else
            {
                this.Width = formWidth;
            }
        }


        /// <summary>
        /// Places each WinForms editor over its matching field on the preview. Editors whose field
        /// the template lacks are hidden, and captions go above editors only when the template has
        /// no header control of its own. It then finds room for the edit buttons and renumbers the
        /// tab order. It needs the view-label references set by SetViewLabel.
        /// </summary>
        private void RepositionUIElements()
        {
            // The name editor and the hazard, precaution and signal word editors are always
            // positioned because their fields are required in every template.
            this.RepositionUIElement(this.txtName, ProductIdentifier.Bounds);

            if (this.CASNumber != null)
            {
                this.RepositionUIElement(this.txtCASNumber, this.CASNumber.Bounds);
            }
            else
            {
                this.txtCASNumber.Hide();
            }

            if (this.UNNumber != null)
            {
                this.RepositionUIElement(this.txtUNNumber, this.UNNumber.Bounds);
            }
            else
            {
                this.txtUNNumber.Hide();
            }

            this.RepositionUIElement(this.txtHazardStatements, this.HazardStatements.Bounds);
            this.RepositionUIElement(this.txtPrecaution, this.PrecautionaryStatements.Bounds);

            if (this.SupplementalInformation != null)
            {
                this.RepositionUIElement(this.txtSupplemental, this.SupplementalInformation.Bounds);
            }
            else
            {
                this.txtSupplemental.Hide();
            }

            this.RepositionUIElement(this.cmbSignalWord, this.SignalWord.Bounds);

            if (this.FirstAidMeasures != null)
            {
                this.RepositionUIElement(this.txtFirstAid, this.FirstAidMeasures.Bounds);
            }
            else
            {
                this.txtFirstAid.Hide();
            }

            if (this.FireFightingMeasures != null)
            {
                this.RepositionUIElement(this.txtFireFighting, this.FireFightingMeasures.Bounds);
            }
            else
            {
                this.txtFireFighting.Hide();
            }

            if (this.ECNumber != null)
            {
                this.RepositionUIElement(this.txtECNumber, this.ECNumber.Bounds);
            }
            else
            {
                this.txtECNumber.Hide();
            }

            // The supplier combo follows the first of SupplierIdentificationHeader,
            // SupplierIdentification or SupplierName that exists, and takes that control's font.
            // With none of them, the combo and later its edit button are hidden.
            if (m_ViewLabel.Controls["SupplierIdentificationHeader"] != null)
            {
                this.RepositionUIElement(this.cmbSuppliers, m_ViewLabel.Controls["SupplierIdentificationHeader"].Bounds);
                this.RepositionUIHeader(this.lblSupplier, m_ViewLabel.Controls["SupplierIdentificationHeader"], this.cmbSuppliers);
                this.cmbSuppliers.Font = m_ViewLabel.Controls["SupplierIdentificationHeader"].Font;
            }
            else if (m_ViewLabel.Controls["SupplierIdentification"] != null)
            {
                this.RepositionUIElement(this.cmbSuppliers, m_ViewLabel.Controls["SupplierIdentification"].Bounds);
                this.RepositionUIHeader(this.lblSupplier, m_ViewLabel.Controls["SupplierIdentification"], this.cmbSuppliers);
                this.cmbSuppliers.Font = m_ViewLabel.Controls["SupplierIdentification"].Font;
            }
            else if (m_ViewLabel.Controls["SupplierName"] != null)
            {
                this.RepositionUIElement(this.cmbSuppliers, m_ViewLabel.Controls["SupplierName"].Bounds);
                this.RepositionUIHeader(this.lblSupplier, m_ViewLabel.Controls["SupplierName"], this.cmbSuppliers);
                this.cmbSuppliers.Font = m_ViewLabel.Controls["SupplierName"].Font;
            }
            else
            {
                this.cmbSuppliers.Hide();
            }

            // A caption is shown only when the template lacks the header control named here. When
            // shown, it follows its editor's visibility and sits directly above it.
            this.RepositionUIHeader(this.lblHazardStatements, m_ViewLabel.Controls["HazardStatementsHeader"], this.txtHazardStatements);
            this.RepositionUIHeader(this.lblPrecaution, m_ViewLabel.Controls["PrecautionaryStatementsHeader"], this.txtPrecaution);
            this.RepositionUIHeader(this.lblSignalWord, m_ViewLabel.Controls["SignalWordHeader"], this.cmbSignalWord);
            this.RepositionUIHeader(this.lblSupplemental, m_ViewLabel.Controls["SupplementalInfoHeader"], this.txtSupplemental);
            this.RepositionUIHeader(this.lblUNNumber, m_ViewLabel.Controls["UNNumberHeader"], this.txtUNNumber);
            this.RepositionUIHeader(this.lblCASNumber, m_ViewLabel.Controls["CASNumberHeader"], this.txtCASNumber);

            // Zero out all the buttons before they're repositioned.

            this.btnEditHazards.Location = this.btnEditPrecaution.Location = this.btnEditSuppliers.Location = this.btnEditSymbols.Location = Point.Empty;

            // The buttons are first reset to (0, 0) so their previous positions do not count as
            // obstacles while each one is placed.
            this.RepositionEditorButton(btnEditHazards, this.txtHazardStatements.Bounds);
            this.RepositionEditorButton(btnEditPrecaution, this.txtPrecaution.Bounds);
            if (this.cmbSuppliers.Visible)
            {
                this.RepositionEditorButton(btnEditSuppliers, this.cmbSuppliers.Bounds);
            }
            else
            {
                this.btnEditSuppliers.Hide();
            }
            // Translate the symbols rectangle to be interpreted in pnlLabelArea
            // coordinates rather than ViewLabel coordinates.
            Rectangle symbolsRect = GetHazardSymbolsRect();
            // Symbol slots are not overlaid by an editor, so their rectangle is mapped from label
            // coordinates the same way RepositionUIElement maps fields. X 120 with surface Left 10
            // and pbLabel.Left 30 becomes 140.
            symbolsRect.X -= (m_ViewLabel.EditingSurface.Left - this.pbLabel.Left);
            symbolsRect.Y -= (m_ViewLabel.EditingSurface.Top - this.pbLabel.Top);
            this.RepositionEditorButton(btnEditSymbols, symbolsRect);

            // Renumbers the tab order of every control in the label area to follow the screen
            // layout.
            this.SetTabOrder(this.pnlLabelArea);
        }

        /// <summary>
        /// Returns the union of all symbol slot bounds in view-label coordinates. An empty
        /// HazardSymbols array means the template has no HazardSymbol1 either, so the fallback
        /// lookup below finds nothing, and templates are expected to have at least one slot.
        /// </summary>
        private Rectangle GetHazardSymbolsRect()
        {
            // Sets the button location based off the design of the label
            Rectangle rect = Rectangle.Empty;

            if (HazardSymbols.Length > 0)
            {
                rect = this.HazardSymbols[0].Bounds;
            }
            else
            {
                rect = m_ViewLabel.Controls["HazardSymbol1"].Bounds;
            }

            // Slots at (0, 0, 50, 50) and (60, 0, 50, 50) union to (0, 0, 110, 50).
            for (int i = 1; i < HazardSymbols.Length; ++i)
            {
                rect = Rectangle.Union(rect, HazardSymbols[i].Bounds);
            }

            return rect;
        }

        /// <summary>
        /// Maps label coordinates to label-area coordinates by subtracting the surface origin and
        /// adding pbLabel's offset. A field at Left 110, with surface Left 10 and pbLabel.Left 150,
        /// puts the editor at Left 250. Width and height are copied unchanged.
        /// </summary>
        private void RepositionUIElement(Control edit, Rectangle ctrlBounds)
        {
            edit.Left = ctrlBounds.Left - m_ViewLabel.EditingSurface.Left + this.pbLabel.Left;
            edit.Top = ctrlBounds.Top - m_ViewLabel.EditingSurface.Top + this.pbLabel.Top;
            edit.Width = ctrlBounds.Width;
            edit.Height = ctrlBounds.Height;
        }

        private void RepositionUIHeader(Control header, Control related, Control edit)
        {
            // A null related control means the template has no header of its own. The caption then
            // mirrors the editor's visibility and sits its own height above the editor's top edge.
            if (related == null)
            {
                header.Visible = edit.Visible;
                if (header.Visible)
                {
                    header.Left = edit.Left;
                    header.Top = edit.Top - header.Height;
                }
            }
            else if (header.Visible)
            {
                header.Hide();
            }
        }

        /// <summary>
        /// Tries four spots around the field in this order: right of the top, left of the top,
        /// right of the bottom, left of the bottom. It takes the first spot that fits inside the
        /// form's client rectangle and overlaps no visible obstacle, with Margin.Left as the gap.
        /// If none fits, the button covers the field's top-right corner and is raised above it.
        /// </summary>
        private void RepositionEditorButton(Control button, Rectangle relatedCtrlBounds)
        {
            // Example for the first spot: a field whose Right is 300 and Top is 40, with a margin
            // of 3, puts the button's top-left at (303, 40).
            Point location = new Point(relatedCtrlBounds.Right + button.Margin.Left, relatedCtrlBounds.Top);
            Rectangle buttonBounds = new Rectangle(location, button.Size);

            // First option: right of the top right corner
            if (this.ClientRectangle.Contains(buttonBounds) && !(this.ControlIntersectsWith(button, buttonBounds)))
            {
                button.Bounds = buttonBounds;
                return;
            }

            // Second option: left of the top left corner
            location = new Point(relatedCtrlBounds.Left - button.Width - button.Margin.Left, relatedCtrlBounds.Top);
            buttonBounds = new Rectangle(location, button.Size);
            if (this.ClientRectangle.Contains(buttonBounds) && !(this.ControlIntersectsWith(button, buttonBounds)))
            {
                button.Bounds = buttonBounds;
                return;
            }

            // Third option: right of the bottom right corner
            location = new Point(relatedCtrlBounds.Right + button.Margin.Left,
                relatedCtrlBounds.Bottom - button.Height);
            buttonBounds = new Rectangle(location, button.Size);
            if (this.ClientRectangle.Contains(buttonBounds) && !(this.ControlIntersectsWith(button, buttonBounds)))
            {
                button.Bounds = buttonBounds;
                return;
            }

            // Fourth option: left of the bottom left corner
            location = new Point(relatedCtrlBounds.Left - button.Width - button.Margin.Left,
                relatedCtrlBounds.Bottom - button.Height);
            buttonBounds = new Rectangle(location, button.Size);
            if (this.ClientRectangle.Contains(buttonBounds) && !(this.ControlIntersectsWith(button, buttonBounds)))
            {
                button.Bounds = buttonBounds;
                return;
            }

            // if all else fails, put it at the top right OVER the controls...
            location = new Point(relatedCtrlBounds.Right - button.Width, relatedCtrlBounds.Top);
            buttonBounds = new Rectangle(location, button.Size);
            // The fallback ignores obstacles and the client area, so the button may overlap the
            // field or other controls.
            button.Bounds = buttonBounds;
            button.BringToFront();
        }

        /// <summary>
        /// Reports whether a rectangle hits any other visible control in the label area. Panels,
        /// including the new-record and warning panels, pbLabel and the control being placed are
        /// not treated as obstacles.
        /// </summary>
        private bool ControlIntersectsWith(Control ctrl, Rectangle ctrlRect)
        {
            foreach (Control label in pnlLabelArea.Controls)
            {
                if (!ReferenceEquals(label, ctrl)
                    && !(label is Panel)
                    && !ReferenceEquals(label, pbLabel)
                    && label.Visible)
                {
                    if (label.Bounds.IntersectsWith(ctrlRect))
                    {
                        return true;
                    }
                }
            }

            return false;
        }


        /// <summary>
        /// Picks the preview template from the checked style item. A stand-alone item uses its one
        /// template. A family uses its FixedSymbolsCount variant when that setting is on and the
        /// variant exists; otherwise it uses the variant for the label's symbol count. It falls
        /// back to the 1-symbol variant when the count is below 2 or has no variant; with variants
        /// 1, 2 and 4, a label with 3 symbols gets variant 1. Each family therefore needs a variant
        /// keyed 1.
        /// </summary>
        private void SelectViewLabel()
        {
            GhsTemplateFamily selectedFamily;

            foreach (ToolStripMenuItem mi in tsddbtnStyle.DropDownItems)
            {
                if (mi.Checked)
                {
                    if (mi.Text.Contains(TMPLT_NO_FAMILY_ID))
                    {
                        DeserializeAndSetViewLabel((GhsTemplate)mi.Tag);
                        break;
                    }
                    else
                    {
                        selectedFamily = mi.Tag as GhsTemplateFamily;
                        // The fixed-count setting wins over the label's own symbol count only when
                        // the family has that variant; otherwise selection falls through to the
                        // count rule.
                        if (Settings.Default.FixedSymbols && selectedFamily.ContainsKey(Settings.Default.FixedSymbolsCount))
                        {
                            DeserializeAndSetViewLabel(selectedFamily[Settings.Default.FixedSymbolsCount]);
                            break;
                        }

                        if (!selectedFamily.ContainsKey(m_GhsLabel.HazardSymbols.Count) || m_GhsLabel.HazardSymbols.Count < 2)
                        {
                            DeserializeAndSetViewLabel(selectedFamily[1]);
                            break;
                        }
                        else
                        {
                            DeserializeAndSetViewLabel(
                                selectedFamily[m_GhsLabel.HazardSymbols.Count]);
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Deserializes the template on first use and caches the panel in template.Template, so
        /// later switches reuse the same panel. SetViewLabel, which relays out the whole form, runs
        /// only when the cached panel's Name differs from the current preview's Name.
        /// m_SelectedTemplate is updated either way.
        /// </summary>
        private void DeserializeAndSetViewLabel(GhsTemplate template)
        {
            if (template.Template == null)
            {
                template.Template = InitializePreview((byte[])Templates.ResourceManager.GetObject(template.ResKey));
            }

            if (m_ViewLabel == null || template.Template.Name != m_ViewLabel.Name)
            {
                SetViewLabel(template.Template);
            }

            m_SelectedTemplate = template;
        }

        /// <summary>
        /// Adds or removes the warning borders on the preview. For an invalid label, or one with
        /// more symbols than slots, it does nothing and existing borders stay as they were;
        /// RefreshViewLabelElements shows the warning panel in that case.
        /// </summary>
        internal void CheckViewLabelElements()
        {
            // Since we wouldn't be able to print the current label we can't check for
            // overflow/truncation at all.
            if (m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority)
                && (m_GhsLabel.HazardSymbols.Count <= HazardSymbols.Length))
            {
                // Show or hide the entry-too-long border around the relevant
                // components.

                if (this.HazardStatements.IsTruncated)
                {
                    // Borders are child controls of the preview, so adding or removing one changes
                    // what the panel draws; the tooltip is cleared along with the removal.
                    m_ViewLabel.Controls.Add(m_HStateBorder);
                    m_HStateBorder.BufferVisible = true;
                    m_HStateBorder.HighlightColor = Color.Red;
                    ttTips.SetToolTip(m_HStateBorder, Localizable.HazardStatementsTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_HStateBorder);
                    ttTips.SetToolTip(m_HStateBorder, string.Empty);
                }

                // Asks the database which precautionary entries lack text in the label's language.
                // The red border carries those entries in its tooltip only when the printed text
                // is empty or whitespace (the regex matches strings of whitespace only) and the
                // list is not empty.
                List<string> missingPStateEntries = m_GhsDatabase.IsPrecautionaryStatementDefined(m_GhsLabel);

                if ((string.IsNullOrEmpty(PrecautionaryStatements.PrintText)
                    || System.Text.RegularExpressions.Regex.IsMatch(PrecautionaryStatements.PrintText, @"^\s+$"))
                    && missingPStateEntries.Count != 0)
                {
                    StringBuilder missingEntriesOut = new StringBuilder();
                    missingEntriesOut.AppendFormat(
                        Core.Localizable.MissingTranslationFormatted,
                        "Precautionary Statements",
                        m_GhsLabel.Language.Name);
                    // Joins the entries with ", " and leaves no separator at the end, so entries
                    // a, b and c append "a, b, c".
                    for (int i = 0; i < missingPStateEntries.Count; ++i)
                    {
                        if (i != missingPStateEntries.Count - 1)
                        {
                            missingEntriesOut.AppendFormat("{0}, ", missingPStateEntries[i]);
                        }
                        else
                        {
                            missingEntriesOut.Append(missingPStateEntries[i]);
                        }
                    }

                    m_PStateBorder.BufferVisible = true;
                    m_PStateBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_PStateBorder);
                    ttTips.SetToolTip(m_PStateBorder, missingEntriesOut.ToString());
                }
                else if (this.PrecautionaryStatements.IsTruncated)
                {
                    // Overflow is checked only when no translations are missing, so the
                    // missing-translation tooltip takes precedence over the too-long one.
                    m_PStateBorder.BufferVisible = true;
                    m_PStateBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_PStateBorder);
                    ttTips.SetToolTip(m_PStateBorder, Localizable.PrecautionaryStatementsTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_PStateBorder);
                    ttTips.SetToolTip(m_PStateBorder, string.Empty);
                }

                // Same rule for supplemental information, except that the empty test reads the
                // label's stored text rather than the printed control. The overflow branch also
                // allows for a template without this field.
                List<string> missingSuplEntries = m_GhsDatabase.IsSupplementalInformationDefined(m_GhsLabel);

                // The regex matches only strings made entirely of whitespace; an empty string is
                // covered by IsNullOrEmpty.
                if ((string.IsNullOrEmpty(m_GhsLabel.SupplementalInformation)
                    || System.Text.RegularExpressions.Regex.IsMatch(m_GhsLabel.SupplementalInformation, @"^\s+$"))
                    && missingSuplEntries.Count != 0)
                {
                    StringBuilder missingEntriesOut = new StringBuilder();
                    missingEntriesOut.AppendFormat(
                        Core.Localizable.MissingTranslationFormatted,
                        "Supplemental Information",
                        m_GhsLabel.Language.Name);
                    for (int i = 0; i < missingSuplEntries.Count; ++i)
                    {
                        if (i != missingSuplEntries.Count - 1)
                        {
                            missingEntriesOut.AppendFormat("{0}, ", missingSuplEntries[i]);
                        }
                        else
                        {
                            missingEntriesOut.Append(missingSuplEntries[i]);
                        }
                    }

                    m_SuplInfoBorder.BufferVisible = true;
                    m_SuplInfoBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_SuplInfoBorder);
                    ttTips.SetToolTip(m_SuplInfoBorder, missingEntriesOut.ToString());
                }
                else if (this.SupplementalInformation != null && this.SupplementalInformation.IsTruncated)
                {
                    m_SuplInfoBorder.BufferVisible = true;
                    m_SuplInfoBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_SuplInfoBorder);
                    ttTips.SetToolTip(m_SuplInfoBorder, Localizable.SupplementalInfoTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_SuplInfoBorder);
                    ttTips.SetToolTip(m_SuplInfoBorder, string.Empty);
                }

                // First aid and fire fighting have only the overflow check; neither is tested for
                // missing translations.
                if (this.FirstAidMeasures != null && this.FirstAidMeasures.IsTruncated)
                {
                    m_FirstAidBorder.BufferVisible = true;
                    m_FirstAidBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_FirstAidBorder);
                    ttTips.SetToolTip(m_FirstAidBorder, Localizable.FirstAidTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_FirstAidBorder);
                    ttTips.SetToolTip(m_FirstAidBorder, string.Empty);
                }

                if (this.FireFightingMeasures != null && this.FireFightingMeasures.IsTruncated)
                {
                    m_FireFightingBorder.BufferVisible = true;
                    m_FireFightingBorder.HighlightColor = Color.Red;
                    m_ViewLabel.Controls.Add(m_FireFightingBorder);
                    ttTips.SetToolTip(m_FireFightingBorder, Localizable.FireFightingTooLong);
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_FireFightingBorder);
                    ttTips.SetToolTip(m_FireFightingBorder, string.Empty);
                }
                if (m_GhsLabel.HazardSymbols.Count > HazardSymbols.Length)
                {
                    m_SymbolsBorder.BufferVisible = true;
                    m_SymbolsBorder.HighlightColor = Color.Gold;
                    m_ViewLabel.Controls.Add(m_SymbolsBorder);
                    ttTips.SetToolTip(m_SymbolsBorder, string.Format(CultureInfo.CurrentCulture, Localizable.TooManySymbolsForTemplateFormatted,
                        HazardSymbols.Length));
                }
                else
                {
                    m_ViewLabel.Controls.Remove(m_SymbolsBorder);
                    ttTips.SetToolTip(m_SymbolsBorder, string.Empty);
                }

                // Updates z-index for the potentially newly-added controls. SetTabOrder
                // may not result in a z-index change if the control is already in the
                // tab index, so this is safest.
                m_HStateBorder.BringToFront();
                m_PStateBorder.BringToFront();
                m_SuplInfoBorder.BringToFront();
                m_FirstAidBorder.BringToFront();
                m_FireFightingBorder.BringToFront();
                m_SymbolsBorder.BringToFront();

                // Refreshes the label to ensure the borders display (or don't) as needed.
                m_ViewLabel.Refresh();
            }
        }
        #endregion

        #region RefreshViewElements

        internal void RefreshViewLabelElements()
        {
            // If the label exists...
            if (m_GhsLabel != null)
            {
                // Stops pbLabel from repainting until ResumeDrawing further down, which every path
                // through this block reaches, so the intermediate layout and text changes are not
                // painted one by one.
                PauseDrawing(this.pbLabel.Handle);

                // Template selection comes first because the label's symbol count may call for a
                // different family variant, and every reference used below comes from the chosen
                // panel.
                this.SelectViewLabel();
                // A disabled preview ignores the mouse; editing happens through the WinForms
                // controls laid over it.
                m_ViewLabel.Enabled = false;

                // Replace the OSHA standard font with one consistent with current localization

                foreach (Control printable in m_ViewLabel.Controls)
                {
                    // Only labels whose print font family differs from m_Main.DefaultFont are
                    // rebuilt. Size, style and unit are kept for both the screen and print fonts,
                    // so changing the host's font family carries into every field on the next
                    // refresh.
                    cTransparentLabelBase label = printable as cTransparentLabelBase;
                    if (label != null
                        && label.PrintFont != null
                        && label.PrintFont.FontFamily.Name != m_Main.DefaultFont)
                    {
                        label.Font = new Font(m_Main.DefaultFont, label.Font.Size, label.Font.Style, label.Font.Unit);
                        label.PrintFont = new Font(m_Main.DefaultFont, label.PrintFont.Size, label.PrintFont.Style, label.PrintFont.Unit);
                    }
                }

                ProductIdentifier.PrintText = m_GhsLabel.ProductName;

                // The name is fitted with horizontal padding of 7% of the field's ActualPosition
                // width, rounded up, and no vertical padding; a width of 300 reserves 21. The
                // fitted print font then becomes the screen font as well.
                if (ProductIdentifier != null && !string.IsNullOrEmpty(ProductIdentifier.PrintText))
                {
                    // need to autosize before adapting printFont to UI font

                    ProductIdentifier.PrintFont = this.GetResizedFont(
                         ProductIdentifier.CreateGraphics(),
                         ProductIdentifier.PrintText,
                         ProductIdentifier.Font,
                         ProductIdentifier.Bounds,
                         Math.Ceiling(ProductIdentifier.ActualPosition.Width * 0.07), 0);

                    ProductIdentifier.Font = ProductIdentifier.PrintFont;
                }

                // The name editor follows the fitted font so it matches what the preview shows.
                this.txtName.Font = ProductIdentifier.PrintFont;

                RefreshViewLabelHeaders();

                // Since we wouldn't be able to print the current label we can't check for
                // overflow/truncation at all.
                if (m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority)
                    && (m_GhsLabel.HazardSymbols.Count <= HazardSymbols.Length))
                {
                    // The warning panel hides because this label can be drawn: it is valid and its
                    // symbols fit the slots.
                    this.pnlWarning.Hide();

                    tsbtnAdvanced.Checked = m_GhsLabel.Advanced;

                    // If the template has no header control for the number, the localized header
                    // text is put inline. For example, header text "UN" and number "1234" print
                    // "UN 1234". An empty number prints nothing, header included. The required
                    // m_Strings key must exist.
                    if (UNNumber != null)
                    {
                        if (m_ViewLabel.Controls["UNNumberHeader"] == null)
                        {
                            UNNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? string.Empty : m_Strings["UNNumberHeaderText"] + " " + m_GhsLabel.UNNumber;
                        }
                        else
                        {
                            UNNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? string.Empty : m_GhsLabel.UNNumber;
                        }
                    }

                    if (CASNumber != null)
                    {
                        if (m_ViewLabel.Controls["CASNumberHeader"] == null)
                        {
                            CASNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? string.Empty : m_Strings["CASNumberHeaderText"] + " " + m_GhsLabel.CASNumber;
                        }
                        else
                        {
                            CASNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? string.Empty : m_GhsLabel.CASNumber;
                        }
                    }

                    if (ECNumber != null)
                    {
                        if (m_ViewLabel.Controls["ECNumberHeader"] == null)
                        {
                            ECNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? string.Empty : m_Strings["ECNumberHeaderText"] + " " + m_GhsLabel.ECNumber;
                        }
                        else
                        {
                            ECNumber.PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? string.Empty : m_GhsLabel.ECNumber;
                        }
                    }

                    // The signal word prints upper-cased with invariant rules; no signal word
                    // gives an empty field.
                    SignalWord.PrintText = m_GhsLabel.SignalWord != null ? m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant() : string.Empty;
                    HazardStatements.PrintText = m_GhsLabel.HazardStatement;
                    PrecautionaryStatements.PrintText = m_GhsLabel.PrecautionaryMeasures;

                    if (SupplementalInformation != null)
                    {
                        SupplementalInformation.PrintText = m_GhsLabel.SupplementalInformation;
                    }

                    // Fills whichever supplier controls this template has, from the label's
                    // supplier.
                    SetLabelSupplierInformation(m_ViewLabel);

                    // These two fields are filled through Text, while the others use PrintText.
                    if (m_ViewLabel.Controls["FirstAidMeasures"] != null)
                    {
                        m_ViewLabel.Controls["FirstAidMeasures"].Text = m_GhsLabel.FirstAidMeasures;
                    }

                    if (m_ViewLabel.Controls["FireFightingMeasures"] != null)
                    {
                        m_ViewLabel.Controls["FireFightingMeasures"].Text = m_GhsLabel.FireFightingMeasures;
                    }

                    // The disclaimer is refilled only when it already has print text. The text is
                    // scaled to the current zoom before being fitted with no padding, and the
                    // fitted font becomes its screen font.
                    if (Disclaimer != null && !string.IsNullOrEmpty(Disclaimer.PrintText))
                    {
                        Disclaimer.Text = m_Strings["DisclaimerText"];
                        Disclaimer.ScaleFont(m_ViewLabel.CumulativeScale);
                        Disclaimer.PrintFont = GetResizedFont(
                            Disclaimer.CreateGraphics(),
                            Disclaimer.PrintText,
                            Disclaimer.Font,
                            Disclaimer.Bounds,
                            0);
                        Disclaimer.Font = Disclaimer.PrintFont;
                    }

                    // The signal word is refitted whenever it has text; the null check also covers
                    // a template lookup that found nothing.
                    if (SignalWord != null && !string.IsNullOrEmpty(SignalWord.PrintText))
                    {
                        SignalWord.PrintFont = GetResizedFont(
                            SignalWord.CreateGraphics(),
                            SignalWord.PrintText,
                            SignalWord.Font,
                            SignalWord.Bounds,
                            0);
                        SignalWord.Font = SignalWord.PrintFont;
                    }

                    RefreshViewHazardSymbols();

                    // In display mode, every other printable field is shown for drawing. In edit
                    // and new modes they are hidden so the editors can sit over them. Panels,
                    // symbol boxes and the signal word are skipped, and the cast expects every
                    // other control to implement iPrintableControl.
                    foreach (Control control in m_ViewLabel.Controls)
                    {
                        if ((!(control is cPanel)) && (!(control is cPictureBox)) && (!(ReferenceEquals(SignalWord, control))))
                        {
                            (control as iPrintableControl).BufferVisible = (m_DisplayMode == DisplayMode.DisplayMode);
                        }
                    }

                    // ProductId -1 marks a label not yet stored, so display mode shows the
                    // new-record prompt over it.
                    if (m_GhsLabel.ProductId == -1 && m_DisplayMode == DisplayMode.DisplayMode)
                    {
                        ShowEmptyDbMessage();
                    }
                    else
                    {
                        pnlNewMessage.Hide();
                    }

                    RepositionUIElements();
                }
                else
                {
                    // An invalid label is not drawn at all. The warning panel lists the problems,
                    // every text field is blanked and the symbol slots are hidden.
                    pnlWarning.Show();
                    ShowInvalidLabelComponents();

                    foreach (Control control in m_ViewLabel.Controls)
                    {
                        if (control is cTransparentLabelBase)
                        {
                            (control as cTransparentLabelBase).PrintText = string.Empty;
                        }
                    }

                    foreach (cPictureBox symbol in HazardSymbols)
                    {
                        if (symbol != null)
                        {
                            symbol.Hide();
                        }
                    }
                }

                // Refresh after resuming repaints everything once, including what was skipped
                // while drawing was paused.
                ResumeDrawing(this.pbLabel.Handle);
                Refresh();
            }

            // If the view label exists...
            if (m_ViewLabel != null)
            {
                // The preview is repainted even when no label exists.
                m_ViewLabel.Refresh();
            }
        }
        private Font GetResizedFont(Graphics g, string text, Font font, Rectangle rect, double padding)
        {
            // Applies the same padding on both axes.
            return GetResizedFont(g, text, font, rect, padding, padding);
        }

        /// <summary>
        /// Fits text into rect. The font grows in 0.5-point steps while the wrapped text stays
        /// under both padded limits, then shrinks in 0.5-point steps until it fits or cannot shrink
        /// further. Text that measures 80 by 20 at 10pt in a 100 by 40 box grows to 10.5, 11 and so
        /// on until one side reaches its limit. Empty text returns null, and text must not be null.
        /// The new Font keeps the family and style but not the input's GraphicsUnit.
        /// </summary>
        private Font GetResizedFont(Graphics g, string text, Font font, Rectangle rect, double xPadding, double yPadding)
        {
            if (text.Length > 0)
            {
                Font newFont = (Font)font.Clone();

                // MeasureTrailingSpaces counts trailing blanks in the width, so text ending in
                // spaces is not measured too short.
                StringFormat stringFormat = new StringFormat(StringFormatFlags.MeasureTrailingSpaces);
                // Passing rect.Width as the layout width wraps long text, so for multi-line text
                // the height usually stops the growth first.
                SizeF size = g.MeasureString(text, newFont, rect.Width, stringFormat);

                while (size.Height < rect.Height - yPadding && size.Width < rect.Width - xPadding)
                {
                    newFont = new Font(newFont.FontFamily, newFont.Size + .5f, newFont.Style);
                    size = g.MeasureString(text, newFont, rect.Width, stringFormat);
                }

                // If the text cannot fit at any size, this loop stops at the smallest size above
                // zero, since Font rejects a size of zero or less.
                while ((size.Height > rect.Height - yPadding || size.Width > rect.Width - xPadding) && newFont.Size - .5f > 0)
                {
                    newFont = new Font(newFont.FontFamily, newFont.Size - .5f, newFont.Style);
                    size = g.MeasureString(text, newFont, rect.Width, stringFormat);
                }

                return newFont;
            }
            return null;
        }

        /// <summary>
        /// Fills lbInvalids with one formatted line for each invalid object reported for the
        /// database's competent authority, chosen by the object's type; objects of other types add
        /// no line. A symbol-overflow line follows, using the family's MaxSymbols when the template
        /// belongs to a family and the slot count otherwise.
        /// </summary>
        private void ShowInvalidLabelComponents()
        {
            lbInvalids.Items.Clear();
            Object[] invalidObjects = m_GhsLabel.GetInvalidObjects(m_GhsDatabase.CompetentAuthority);

            foreach (Object invalidObject in invalidObjects)
            {
                if (invalidObject is GhsHazardClass)
                {
                    GhsHazardClass invHclass = invalidObject as GhsHazardClass;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidHazardClassFormatted, invHclass.Name, invHclass.Code));
                }
                else if (invalidObject is GhsHazardCategory)
                {
                    GhsHazardCategory invHcategory = invalidObject as GhsHazardCategory;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidHazardCategoryFormatted, invHcategory.Class.Name, invHcategory.Name));
                }
                else if (invalidObject is GhsHazardStatement)
                {
                    GhsHazardStatement invHstatement = invalidObject as GhsHazardStatement;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidHazardStatementFormatted, invHstatement.Code, invHstatement.Statement));
                }
                else if (invalidObject is GhsPrecautionaryStatement)
                {
                    GhsPrecautionaryStatement invPstatement = invalidObject as GhsPrecautionaryStatement;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidPrecautionaryStatementFormatted, invPstatement.Code, invPstatement.Statement));
                }
                else if (invalidObject is GhsHazardSymbol)
                {
                    GhsHazardSymbol invSymbol = invalidObject as GhsHazardSymbol;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidHazardSymbolFormatted, invSymbol.Name));
                }
                else if (invalidObject is GhsSignalWord)
                {
                    GhsSignalWord invSignalWord = invalidObject as GhsSignalWord;
                    lbInvalids.Items.Add(string.Format(CultureInfo.CurrentCulture, Core.Localizable.InvalidSignalWordFormatted, invSignalWord.SignalWord));
                }
            }

            // m_SelectedTemplate is set by SelectViewLabel, which RefreshViewLabelElements runs
            // before reaching this method. When the family limit is not exceeded, the slot-count
            // test below still applies.
            if (m_SelectedTemplate.Family != null && m_GhsLabel.HazardSymbols.Count > m_SelectedTemplate.Family.MaxSymbols)
            {
                lbInvalids.Items.Add(
                    String.Format(CultureInfo.CurrentCulture, Core.Localizable.TooManyHazardSymbolsFormatted, m_SelectedTemplate.Family.MaxSymbols)
                );
            }
            else if (m_GhsLabel.HazardSymbols.Count > HazardSymbols.Length)
            {
                lbInvalids.Items.Add(
                    String.Format(CultureInfo.CurrentCulture, Core.Localizable.TooManyHazardSymbolsFormatted, HazardSymbols.Length)
                );
            }
        }

        /// <summary>
        /// Fills the supplier controls that the given panel has, looked up by name, and serves both
        /// the preview and the print panel. Combined fields are fitted twice: PrintFont against
        /// ActualPosition and the screen Font against Bounds. With no supplier on the label nothing
        /// changes, so any previous supplier text stays.
        /// </summary>
        private void SetLabelSupplierInformation(cPanel label)
        {
            if (m_GhsLabel.Supplier != null)
            {
                if (label.Controls["SupplierIdentification"] != null)
                {
                    cSwapTextBox supplier = (cSwapTextBox)label.Controls["SupplierIdentification"];
                    // GetFullContactInfo supplies the combined block. The per-field controls below
                    // take the separate address parts.
                    supplier.PrintText = m_GhsLabel.Supplier.GetFullContactInfo();

                    if (!string.IsNullOrEmpty(supplier.PrintText))
                    {
                        supplier.PrintFont = GetResizedFont(
                            supplier.CreateGraphics(),
                            supplier.PrintText,
                            supplier.PrintFont,
                            supplier.ActualPosition,
                            0);

                        supplier.Font = GetResizedFont(
                            supplier.CreateGraphics(),
                            supplier.PrintText,
                            supplier.Font,
                            supplier.Bounds,
                            0);
                    }
                }

                if (label.Controls["SupplierName"] != null)
                {
                    cSwapTextBox supplier = (cSwapTextBox)label.Controls["SupplierName"];
                    supplier.PrintText = m_GhsLabel.Supplier.Name;

                    if (!string.IsNullOrEmpty(supplier.PrintText))
                    {
                        // The name alone is fitted the same way as the combined block.
                        supplier.PrintFont = GetResizedFont(
                            supplier.CreateGraphics(),
                            supplier.PrintText,
                            supplier.PrintFont,
                            supplier.ActualPosition,
                            0);

                        supplier.Font = GetResizedFont(
                            supplier.CreateGraphics(),
                            supplier.PrintText,
                            supplier.Font,
                            supplier.Bounds,
                            0);
                    }
                }

                if (label.Controls["SupplierAddress1"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierAddress1"]).PrintText = m_GhsLabel.Supplier.Address1;
                }

                if (label.Controls["SupplierAddress2"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierAddress2"]).PrintText = m_GhsLabel.Supplier.Address2;
                }

                if (label.Controls["SupplierCity"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierCity"]).PrintText = m_GhsLabel.Supplier.City;
                }

                if (label.Controls["SupplierState"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierState"]).PrintText = m_GhsLabel.Supplier.State;
                }

                if (label.Controls["SupplierPostalCode"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierPostalCode"]).PrintText = m_GhsLabel.Supplier.PostalCode;
                }

                if (label.Controls["SupplierCountry"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierCountry"]).PrintText = m_GhsLabel.Supplier.Country;
                }

                if (label.Controls["SupplierAddress"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierAddress"]).PrintText = m_GhsLabel.Supplier.GetAddress();
                }

                // The emergency number takes precedence; the ordinary telephone appears only when
                // the emergency number is empty. RefreshViewLabelHeaders and
                // RefreshPrintLabelElements change the phone header text under the same condition.
                if (label.Controls["SupplierPhone"] != null)
                {
                    ((cSwapTextBox)label.Controls["SupplierPhone"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.Supplier.EmergencyPhone) ?
                        m_GhsLabel.Supplier.Telephone : m_GhsLabel.Supplier.EmergencyPhone;
                }
            }
        }

        /// <summary>
        /// Print-panel counterpart of RefreshViewLabelElements: fills PrintText from m_GhsLabel and
        /// fits PrintFont against ActualPosition. Header text is set inside the font-replacement
        /// branch, so it applies to headers whose print font family differed from
        /// m_Main.DefaultFont.
        /// </summary>
        private void RefreshPrintLabelElements()
        {
            // Replace the OSHA standard font with one consistent with current localization

            foreach (Control printable in m_PrintLabel.Controls)
            {
                cTransparentLabelBase label = printable as cTransparentLabelBase;
                if (label != null
                    && label.PrintFont != null
                    && label.PrintFont.FontFamily.Name != m_Main.DefaultFont)
                {
                    label.Font = new Font(m_Main.DefaultFont, label.Font.Size, label.Font.Style, label.Font.Unit);
                    label.PrintFont = new Font(m_Main.DefaultFont, label.PrintFont.Size, label.PrintFont.Style, label.PrintFont.Unit);
                    if (label.Name.Contains("Header"))
                    {
                        if (label.Name == "SupplierPhoneHeader" &&
                            m_GhsLabel.Supplier != null &&
                            !string.IsNullOrEmpty(m_GhsLabel.Supplier.EmergencyPhone) &&
                            m_Strings.ContainsKey("EmergencyPhoneHeaderText"))
                        {
                            label.PrintText = m_Strings["EmergencyPhoneHeaderText"];
                            label.ScaleFont(m_ViewLabel.CumulativeScale);
                        }
                        else if (m_Strings.ContainsKey(string.Format(CultureInfo.InvariantCulture, "{0}Text", label.Name)))
                        {
                            label.PrintText = m_Strings[string.Format(CultureInfo.InvariantCulture, "{0}Text", label.Name)];
                            label.ScaleFont(m_ViewLabel.CumulativeScale);
                        }
                    }
                }
            }
            // The panel's own font is moved to the host's default family as well, keeping size,
            // style and unit.
            m_PrintLabel.Font = new Font(m_Main.DefaultFont, m_PrintLabel.Font.Size, m_PrintLabel.Font.Style, m_PrintLabel.Font.Unit);

            cSwapTextBox productIdentifier = (cSwapTextBox)m_PrintLabel.Controls["ProductIdentifier"];
            productIdentifier.PrintText = m_GhsLabel.ProductName;
            // The product name gets horizontal padding of 7% of ProductIdentifier's ActualPosition
            // width, rounded up, and no vertical padding.
            productIdentifier.PrintFont = GetResizedFont(
                productIdentifier.CreateGraphics(),
                productIdentifier.PrintText,
                productIdentifier.PrintFont,
                productIdentifier.ActualPosition,
                Math.Ceiling(ProductIdentifier.ActualPosition.Width * 0.07), 0);



            // Same inline-header rule as the preview: without a UNNumberHeader control, the
            // localized header text and a space are put before the number.
            if (m_PrintLabel.Controls["UNNumber"] != null)
            {
                if (m_PrintLabel.Controls["UNNumberHeader"] == null)
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["UNNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? string.Empty : m_Strings["UNNumberHeaderText"] + " " + m_GhsLabel.UNNumber;
                }
                else
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["UNNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.UNNumber) ? string.Empty : m_GhsLabel.UNNumber;
                }
            }

            if (m_PrintLabel.Controls["CASNumber"] != null)
            {
                if (m_PrintLabel.Controls["CASNumberHeader"] == null)
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["CASNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? string.Empty : m_Strings["CASNumberHeaderText"] + " " + m_GhsLabel.CASNumber;
                }
                else
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["CASNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.CASNumber) ? string.Empty : m_GhsLabel.CASNumber;
                }
            }

            if (m_PrintLabel.Controls["ECNumber"] != null)
            {
                if (m_PrintLabel.Controls["ECNumberHeader"] == null)
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["ECNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? string.Empty : m_Strings["ECNumberHeaderText"] + " " + m_GhsLabel.ECNumber;
                }
                else
                {
                    ((cSwapTextBox)m_PrintLabel.Controls["ECNumber"]).PrintText = string.IsNullOrEmpty(m_GhsLabel.ECNumber) ? string.Empty : m_GhsLabel.ECNumber;
                }
            }

            ((cSwapTextBox)m_PrintLabel.Controls["SignalWord"]).PrintText = m_GhsLabel.SignalWord != null ? m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant() : string.Empty;
            ((cSwapTextBox)m_PrintLabel.Controls["HazardStatements"]).PrintText = m_GhsLabel.HazardStatement;
            ((cSwapTextBox)m_PrintLabel.Controls["PrecautionaryStatements"]).PrintText = m_GhsLabel.PrecautionaryMeasures;

            if (m_PrintLabel.Controls["SupplementalInfo"] != null)
            {
                ((cTransparentLabelBase)m_PrintLabel.Controls["SupplementalInfo"]).PrintText = m_GhsLabel.SupplementalInformation;
            }

            // Supplier controls on the print panel use the same fill and fit rules as the preview.
            SetLabelSupplierInformation(m_PrintLabel);

            if (m_PrintLabel.Controls["FirstAidMeasures"] != null)
            {
                ((cTransparentLabelBase)m_PrintLabel.Controls["FirstAidMeasures"]).PrintText = m_GhsLabel.FirstAidMeasures;
            }

            if (m_PrintLabel.Controls["FireFightingMeasures"] != null)
            {
                ((cTransparentLabelBase)m_PrintLabel.Controls["FireFightingMeasures"]).PrintText = m_GhsLabel.FireFightingMeasures;
            }

            if (m_PrintLabel.Controls["Disclaimer"] != null)
            {
                // The disclaimer is cleared and then always refilled from
                // m_Strings["DisclaimerText"], which must exist, and fitted with no padding.
                cTransparentLabelBase disclaimer = (cTransparentLabelBase)m_PrintLabel.Controls["Disclaimer"];
                disclaimer.Clear();
                disclaimer.PrintText = m_Strings["DisclaimerText"];
                disclaimer.PrintFont = GetResizedFont(
                    disclaimer.CreateGraphics(),
                    disclaimer.PrintText,
                    disclaimer.PrintFont,
                    disclaimer.ActualPosition,
                    0);
            }

            if (m_PrintLabel.Controls["SignalWord"] != null)
            {
                cSwapTextBox s = (cSwapTextBox)m_PrintLabel.Controls["SignalWord"];
                // The signal word is fitted from its screen Font into ActualPosition with 7%
                // horizontal padding. When the word is empty, GetResizedFont returns null and ??
                // keeps the existing print font.
                s.PrintFont = GetResizedFont(
                    s.CreateGraphics(),
                    s.PrintText,
                    s.Font,
                    s.ActualPosition,
                    Math.Ceiling(s.ActualPosition.Width * 0.07), 0) ?? s.PrintFont;
                s.Font = s.PrintFont;
            }

            // Symbols are filled last, after all text fields.
            RefreshPrintHazardSymbols();
        }

        /// <summary>
        /// Fills the preview slots in order with each symbol's ViewSymbol. Unused slots show the
        /// Fill image when FixedSymbols is on; otherwise they are cleared and hidden. When the
        /// label has more symbols than slots, only the first HazardSymbols.Length appear.
        /// </summary>
        private void RefreshViewHazardSymbols()
        {
            if (m_GhsLabel.HazardSymbols != null && m_GhsLabel.HazardSymbols.Count != 0)
            {
                for (int i = 0; i < HazardSymbols.Length; ++i)
                {
                    if (i < m_GhsLabel.HazardSymbols.Count)
                    {
                        HazardSymbols[i].BufferVisible = true;
                        HazardSymbols[i].PrintImage = m_GhsLabel.HazardSymbols[i].ViewSymbol;
                    }
                    else
                    {
                        if (Settings.Default.FixedSymbols)
                        {
                            HazardSymbols[i].BufferVisible = true;
                            HazardSymbols[i].PrintImage = new SvgImage(Core.Properties.Resources.Fill);
                        }
                        else
                        {
                            HazardSymbols[i].PrintImage = null;
                            HazardSymbols[i].Hide();
                        }
                    }
                }
            }
            else
            {
                // No symbols at all: every slot is hidden, or filled with the Fill image under
                // FixedSymbols.
                foreach (cPictureBox symbol in HazardSymbols)
                {
                    if (symbol != null)
                    {
                        if (!Settings.Default.FixedSymbols)
                        {
                            symbol.Hide();
                            symbol.BufferVisible = false;
                        }
                        else
                        {
                            symbol.PrintImage = new SvgImage(Core.Properties.Resources.Fill);
                        }
                    }
                }
            }

            m_ViewLabel.Refresh();
        }

        /// <summary>
        /// Counts every cPictureBox on the print panel as a slot, then looks slots up by the names
        /// HazardSymbol1 to HazardSymbolN. PrintFullColor picks ViewSymbol over PrintSymbol. Slots
        /// beyond the label's symbols get the Fill image under FixedSymbols or are removed from the
        /// panel. A removed slot is not added back here; the panel is replaced only when
        /// ManagePrintLabel rebuilds it.
        /// </summary>
        private void RefreshPrintHazardSymbols()
        {
            int numSymbols = 0;
            foreach (Control control in m_PrintLabel.Controls)
            {
                if (control is cPictureBox)
                    numSymbols++;
            }

            if (m_GhsLabel.HazardSymbols != null)
            {
                for (int i = 0; i < numSymbols; ++i)
                {
                    // The lookup by name assumes the picture boxes are named HazardSymbol1 to
                    // HazardSymbolN with no gaps.
                    cPictureBox symbol = m_PrintLabel.Controls["HazardSymbol" + (i + 1)] as cPictureBox;

                    if (i < m_GhsLabel.HazardSymbols.Count)
                    {
                        symbol.PrintImage = (oblavia.Properties.Settings.Default.PrintFullColor ?
                            m_GhsLabel.HazardSymbols[i].ViewSymbol : m_GhsLabel.HazardSymbols[i].PrintSymbol);
                    }
                    else
                    {
                        if (Settings.Default.FixedSymbols)
                        {
                            symbol.PrintImage = new SvgImage(Core.Properties.Resources.Fill);
                        }
                        else
                        {
                            m_PrintLabel.Controls.Remove(symbol);
                        }
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Deserializes the given template into a label panel.
        /// </summary>
        /// <param name="template">The template to open.</param>
        /// <returns>The label panel, or null if the template could not be read.</returns>
        private cPanel OpenTemplate(byte[] template)
        {
            // Deserializes dlpx bytes into a cPanel with XmlSerializer under the root element
            // "dlpx". External resolution is off, whitespace handling keeps only significant
            // whitespace, and a deserialization failure returns null after the stream and reader
            // are closed.
            XmlTextReader reader = null;
            MemoryStream memory = null;

            try
            {
                memory = new MemoryStream(template);
                reader = new XmlTextReader(memory);
                reader.XmlResolver = null;
                // With Normalization off, the reader leaves whitespace and attribute values
                // unnormalized.
                reader.Normalization = false;
                reader.WhitespaceHandling = WhitespaceHandling.Significant;

                XmlRootAttribute xRoot = new XmlRootAttribute("dlpx");
                XmlSerializer xs = new XmlSerializer(typeof(cPanel), xRoot);
                cPanel cp = (cPanel)xs.Deserialize(reader);

                memory.Close();
                memory.Dispose();
                reader.Close();
                return cp;
            }
            catch
            {
                memory.Close();
                memory.Dispose();
                reader.Close();
                return null;
            }
        }

        #region Printing

        /// <summary>
        /// Prints the current record.
        /// </summary>
        public void Print()
        {
            // Unlike QuickPrint, the print panel is built before the checks below, so it needs
            // m_GhsLabel for family templates.
            SelectPrintLabel();

            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                // Printing requires a product name and a supplier; Save and PrintPreview apply the
                // same two checks.
                if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    MessageBox.Show(Core.Localizable.EnterProductNameError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(Core.Localizable.SelectSupplierError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // The host's XOffset and YOffset are passed as the print offset.
                m_PrintDocument = new GhsPrintDocument(m_GhsLabel, m_PrintLabel, new PointF(m_Main.XOffset, m_Main.YOffset));

                m_PrintDocument.Validating += new GhsPrintDocument.ValidationEventHandler(m_PrintDocument_Validating);

                PrintDialog printDialog = new PrintDialog();

                printDialog.UseEXDialog = true;
                printDialog.Document = m_PrintDocument;

                // Seeds the dialog's printer defaults with the document's paper size, orientation
                // and margins, so the dialog opens on the label's page setup.
                printDialog.PrinterSettings.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize(m_PrintDocument.DefaultPageSettings.PaperSize.PaperName, m_PrintDocument.DefaultPageSettings.PaperSize.Width, m_PrintDocument.DefaultPageSettings.PaperSize.Height);
                printDialog.PrinterSettings.DefaultPageSettings.Landscape = m_PrintDocument.DefaultPageSettings.Landscape;

                printDialog.PrinterSettings.DefaultPageSettings.Margins.Left = m_PrintDocument.DefaultPageSettings.Margins.Left;
                printDialog.PrinterSettings.DefaultPageSettings.Margins.Top = m_PrintDocument.DefaultPageSettings.Margins.Top;
                printDialog.PrinterSettings.DefaultPageSettings.Margins.Right = m_PrintDocument.DefaultPageSettings.Margins.Right;
                printDialog.PrinterSettings.DefaultPageSettings.Margins.Bottom = m_PrintDocument.DefaultPageSettings.Margins.Bottom;

                // Recorded before the dialog so that a change of printer or paper list can be
                // detected afterwards.
                System.Drawing.Printing.PaperSize originalSize = m_PrintDocument.PrinterSettings.PaperSizes[0];
                string originalPrinterName = m_PrintDocument.PrinterSettings.PrinterName;



                if (printDialog.ShowDialog() == DialogResult.OK)
                {
                    // A different printer chosen in the dialog becomes the saved preferred
                    // printer, but only when its settings are valid.
                    if (m_PrintDocument.PrinterSettings.PrinterName != Settings.Default.preferredprinter)
                    {
                        if (m_PrintDocument.PrinterSettings.IsValid)
                        {
                            Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                            // Settings are saved through
                            // ApplicationSettingsBaseExtensions.SaveMono when running on Mono, and
                            // through Save otherwise.
                            if (MonoSupport.IsRunningOnMono)
                            {
                                ApplicationSettingsBaseExtensions.SaveMono(Settings.Default);
                            }
                            else
                            {
                                Settings.Default.Save();
                            }
                        }
                    }

                    // After a change of printer, the page size follows the new printer's default
                    // paper size.
                    if (m_PrintDocument.PrinterSettings.PrinterName != originalPrinterName)
                    {
                        m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                    }

                    // Also falls back to the printer's default paper size when the first entry in
                    // the paper list is the same size as before the dialog.
                    if (originalSize.Width == m_PrintDocument.PrinterSettings.PaperSizes[0].Width &&
                        originalSize.Height == m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                    {
                        m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                    }

                    // For printers matched by ToroSupport or DL4000Support, copies go out as
                    // separate one-copy jobs. Copies = 3 prints three times as m_SpecialCopies
                    // counts 3, 2, 1, 0. The do-while prints once even when Copies is 0 or 1.
                    if (ToroSupport.IsToroPrinter(m_PrintDocument.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(m_PrintDocument.PrinterSettings.PrinterName))
                    {
                        m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                        m_PrintDocument.PrinterSettings.Copies = 1;

                        do
                        {
                            m_PrintDocument.Print();
                        }
                        while (--m_SpecialCopies > 0);
                    }
                    else
                    {
                        m_PrintDocument.Print();
                    }
                }

                printDialog.Dispose();
            }
        }

        /// <summary>
        /// Prints every product regardless of the current search. It saves the filter and the
        /// current label, clears the filter, quick-prints each row in name order, then restores
        /// both. Products without a name or supplier each raise QuickPrint's message and are
        /// skipped. The prompt shows the table's full row count.
        /// </summary>
        public void PrintAll()
        {
            if (MessageBox.Show(
                string.Format(CultureInfo.CurrentCulture, Core.Localizable.PrintAllPromptFormatted, m_ProductIds.Rows.Count),
                Properties.Resources.modulename,
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                GhsLabel tempLabel = m_GhsLabel;
                string tempFilter = m_ProductIds.DefaultView.RowFilter;
                m_ProductIds.DefaultView.RowFilter = string.Empty;
                foreach (DataRowView row in m_ProductIds.DefaultView)
                {
                    // Each label is loaded in the language currently selected in the toolbar.
                    m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                        Convert.ToInt32(row["ProductId"], CultureInfo.InvariantCulture),
                        (GhsLanguage)tscmbLanguages.SelectedItem);

                    QuickPrint();
                }
                m_ProductIds.DefaultView.RowFilter = tempFilter;
                m_GhsLabel = tempLabel;
            }
        }

        /// <summary>
        /// Prints all the products listed in the filtered rows of the product ids.
        /// </summary>
        public void PrintSelection()
        {
            // Prints exactly the rows visible in the filtered view, in name order, then restores
            // the label that was showing.
            GhsLabel tempLabel = m_GhsLabel;
            foreach (DataRowView row in m_ProductIds.DefaultView)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                    Convert.ToInt32(row["ProductId"], CultureInfo.InvariantCulture),
                    (GhsLanguage)tscmbLanguages.SelectedItem);

                QuickPrint();
            }
            m_GhsLabel = tempLabel;
        }

        public void PrintCustom()
        {
            // Offers every product from the database. Clone copies the table's columns but no
            // rows, so the selection starts empty. The chosen rows print in the order the dialog
            // returns them.
            frmGhsPrintCustom custom = new frmGhsPrintCustom();
            custom.AvailableItems = m_GhsDatabase.GetProducts();
            custom.SelectedItems = m_ProductIds.Clone();

            if (custom.ShowDialog() == DialogResult.OK)
            {
                GhsLabel tempLabel = m_GhsLabel;
                foreach (DataRow row in custom.SelectedItems.Rows)
                {
                    m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                        Convert.ToInt32(row["ProductId"], CultureInfo.InvariantCulture),
                        (GhsLanguage)tscmbLanguages.SelectedItem);

                    QuickPrint();
                }
                m_GhsLabel = tempLabel;
            }
            custom.Dispose();
        }

        /// <summary>
        /// Rebuilds the print panel only when the requested name differs from the current panel's
        /// Name, disposing the old panel first. This overload deserializes the bytes directly.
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
        /// Clones the template's cached preview, creating that preview first if it has never been
        /// shown, so the print panel is a separate object from m_ViewLabel. The Name compared is
        /// the panel's, against the menu item's Text passed in by SelectPrintLabel.
        /// </summary>
        private void ManagePrintLabel(GhsTemplate template, string name)
        {
            if (template.Template == null)
            {
                template.Template = InitializePreview((byte[])Templates.ResourceManager.GetObject(template.ResKey));
            }

            if (m_PrintLabel == null)
            {
                m_PrintLabel = (cPanel)template.Template.Clone();
            }
            else if (m_PrintLabel.Name != name)
            {
                m_PrintLabel.Dispose();
                m_PrintLabel = (cPanel)template.Template.Clone();
            }
        }

        private void SelectPrintLabel()
        {
            // Same template choice as SelectViewLabel, but it feeds ManagePrintLabel. Afterwards
            // it computes the print panel's editing surface and fills the panel from m_GhsLabel. A
            // checked style item is needed, or m_PrintLabel may still be null when used below.
            GhsTemplateFamily selectedFamily;

            foreach (ToolStripMenuItem mi in tsddbtnStyle.DropDownItems)
            {
                if (mi.Checked)
                {
                    if (mi.Text.Contains(TMPLT_NO_FAMILY_ID))
                    {
                        ManagePrintLabel((GhsTemplate)mi.Tag, mi.Text);
                        break;
                    }
                    else
                    {
                        selectedFamily = mi.Tag as GhsTemplateFamily;
                        if (Settings.Default.FixedSymbols && selectedFamily.ContainsKey(Settings.Default.FixedSymbolsCount))
                        {
                            ManagePrintLabel(selectedFamily[Settings.Default.FixedSymbolsCount], mi.Text);
                            break;
                        }

                        if (!selectedFamily.ContainsKey(m_GhsLabel.HazardSymbols.Count) || m_GhsLabel.HazardSymbols.Count < 2)
                        {
                            ManagePrintLabel(selectedFamily[1], mi.Text);
                            break;
                        }
                        else
                        {
                            ManagePrintLabel(
                                selectedFamily[m_GhsLabel.HazardSymbols.Count],
                                mi.Text);
                            break;
                        }
                    }
                }
            }
            m_PrintLabel.SetEditingSurface();
            RefreshPrintLabelElements();
        }

        /// <summary>
        /// Prints using all default parameters for the current record.
        /// </summary>
        public void QuickPrint()
        {
            // Prints with the document's default printer settings and no dialog; the batch print
            // methods call this once for each product.
            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    MessageBox.Show(Core.Localizable.EnterProductNameError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(Core.Localizable.SelectSupplierError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // Here the print panel is built only after the name and supplier checks pass.
                SelectPrintLabel();

                m_PrintDocument = new GhsPrintDocument(m_GhsLabel, m_PrintLabel, new PointF(m_Main.XOffset, m_Main.YOffset));

                m_PrintDocument.Validating += new GhsPrintDocument.ValidationEventHandler(m_PrintDocument_Validating);
                if (ToroSupport.IsToroPrinter(m_PrintDocument.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(m_PrintDocument.PrinterSettings.PrinterName))
                {
                    m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                    m_PrintDocument.PrinterSettings.Copies = 1;

                    do
                    {
                        m_PrintDocument.Print();
                    }
                    while (--m_SpecialCopies > 0);
                }
                else
                {
                    m_PrintDocument.Print();
                }
            }
        }

        /// <summary>
        /// Brings up a print preview document showing how the current record will look once printed.
        /// </summary>
        public void PrintPreview()
        {
            if (m_ViewLabel != null && m_GhsLabel != null)
            {
                if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    MessageBox.Show(Core.Localizable.EnterProductNameError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
                {
                    MessageBox.Show(Core.Localizable.SelectSupplierError, Core.Localizable.MissingRequiredInfoError,
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                SelectPrintLabel();

                m_PrintDocument = new GhsPrintDocument(m_GhsLabel, m_PrintLabel, new PointF(m_Main.XOffset, m_Main.YOffset));

                m_PrintDocument.Validating += new GhsPrintDocument.ValidationEventHandler(m_PrintDocument_Validating);

                frmPrintPreview preview = new frmPrintPreview();
                // The preview starts at 100% zoom.
                preview.PrintPreviewControl.Zoom = 1.0;
                preview.Document = m_PrintDocument;

                // The dialog is the print size plus 80 on each side, unless the print size times
                // 0.96 exceeds the parent's matching side; then that side is based on the parent.
                // For a print size of 1200 by 500 and a parent of 1000 by 700, 1152 exceeds 1000
                // but 480 does not exceed 700, giving 780 by 580. Parent must be set.
                if (m_PrintLabel.PrintWidth * 0.96f > Parent.Width && m_PrintLabel.PrintHeight * 0.96f > Parent.Height)
                {
                    preview.Width = Parent.Height + 80;
                    preview.Height = Parent.Height + 80;
                }
                else if (m_PrintLabel.PrintWidth * 0.96f > Parent.Width)
                {
                    preview.Width = Parent.Height + 80;
                    preview.Height = m_PrintLabel.PrintHeight + 80;
                }
                else if (m_PrintLabel.PrintHeight * 0.96f > Parent.Height)
                {
                    preview.Width = m_PrintLabel.PrintWidth + 80;
                    preview.Height = Parent.Height + 80;
                }
                else
                {
                    preview.Width = m_PrintLabel.PrintWidth + 80;
                    preview.Height = m_PrintLabel.PrintHeight + 80;
                }

                preview.ShowDialog();
                preview.Dispose();
            }
        }
        #endregion

        #region Language Support

        /// <summary>
        /// Changes the language of the current label.
        /// </summary>
        /// <param name="sender">Parameter is not used.</param>
        /// <param name="e">Parameter is not used.</param>
        private void tscmbLanguages_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Skips the -1 selection that occurs while the list is cleared and refilled in
            // ResetGhsLanguages.
            if (tscmbLanguages.SelectedIndex != -1)
            {
                ChangeLanguage((GhsLanguage)tscmbLanguages.SelectedItem);
            }
        }

        /// <summary>
        /// Reloads m_Strings for the language and then applies it to the label. In display mode
        /// that happens only while a stored record is shown, and reloads the label's text and
        /// refreshes the preview. In edit or new mode it reloads the label's text and the editors.
        /// A repeated StringName throws, since Dictionary.Add rejects duplicate keys.
        /// </summary>
        private void ChangeLanguage(GhsLanguage language)
        {
            m_Strings.Clear();
            foreach (DataRow row in m_GhsDatabase.GetStrings(language).Rows)
            {
                m_Strings.Add(row["StringName"].ToString(), row["Text"].ToString());
            }
            if (m_DisplayMode == DisplayMode.DisplayMode && m_RecordIndex != -1)
            {
                m_GhsLabel.SetLanguage(language, m_GhsDatabase);
                RefreshViewLabelElements();
            }
            else if (m_DisplayMode == DisplayMode.EditMode || m_DisplayMode == DisplayMode.NewMode)
            {
                m_GhsLabel.SetLanguage(language, m_GhsDatabase);
                PopulateEditControls();
            }

            if (m_GhsLabel != null)
            {
                // The border check runs whenever a label exists, even if the language was not
                // applied to it above.
                CheckViewLabelElements();
            }
        }

        private void RefreshViewLabelHeaders()
        {
            // Each header takes the m_Strings entry named after it plus "Text":
            // "HazardStatementsHeader" reads "HazardStatementsHeaderText". A header with no entry
            // keeps its text. The supplier phone header switches to the emergency-phone text when
            // the supplier has an emergency number, matching SetLabelSupplierInformation's choice
            // of number. ScaleFont then applies the current zoom.
            foreach (cTransparentLabelBase header in SectionHeaders)
            {
                if (header.Name == "SupplierPhoneHeader" &&
                        m_GhsLabel.Supplier != null &&
                        !string.IsNullOrEmpty(m_GhsLabel.Supplier.EmergencyPhone) &&
                        m_Strings.ContainsKey("EmergencyPhoneHeaderText"))
                {
                    header.PrintText = m_Strings["EmergencyPhoneHeaderText"];
                    header.ScaleFont(m_ViewLabel.CumulativeScale);
                }
                else if (m_Strings.ContainsKey(string.Format(CultureInfo.InvariantCulture, "{0}Text", header.Name)))
                {
                    header.PrintText = m_Strings[string.Format(CultureInfo.InvariantCulture, "{0}Text", header.Name)];
                    header.ScaleFont(m_ViewLabel.CumulativeScale);
                }
            }
        }
        #endregion

        #region Set Display Mode
        /// <summary>
        /// Creates a blank GSH label and clears all text fields.
        /// </summary>
        /// <returns>Returns true upon successful creation of a new GHS label.</returns>
        public bool CreateNewLabel()
        {
            // The blank label takes the selected language. In display mode the new-record prompt
            // shows and the style menu is disabled. m_RecordIndex is left unchanged, and the
            // method always returns true.
            m_GhsLabel = new GhsLabel((GhsLanguage)tscmbLanguages.SelectedItem);
            if (m_DisplayMode == DisplayMode.DisplayMode)
            {
                ShowEmptyDbMessage();
                tsddbtnStyle.Enabled = false;
            }
            else
            {
                this.pnlNewMessage.Hide();
                tsddbtnStyle.Enabled = true;
            }
            return true;
        }

        /// <summary>
        /// Sets the mode in which the entries are editable or not.
        /// </summary>
        /// <param name="dm">The display mode in which to set the editor.</param>
        /// <returns>Returns true if the display mode check was successful.</returns>
        public bool SetDisplayMode(DisplayMode dm)
        {
            // Returns whether m_DisplayMode equals dm afterwards. Edit mode is refused for a
            // missing or invalid label, or one with more symbols than slots. The display and new
            // setups can stop early when a save fails.
            switch (dm)
            {
                case DisplayMode.DisplayMode:
                    { SetUpDisplayMode(); break; }
                case DisplayMode.EditMode:
                    {
                        if (m_GhsLabel != null && m_GhsLabel.IsValid(m_GhsDatabase.CompetentAuthority)
                            && (m_GhsLabel.HazardSymbols.Count <= HazardSymbols.Length))
                        {
                            SetUpEditMode();
                        }
                        else
                        {
                            MessageBox.Show(Core.Localizable.EditInvalidLabelError, Core.Localizable.CannotSetDisplayMode,
                                MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        }
                        break;
                    }
                case DisplayMode.NewMode: { SetUpNewMode(); break; }
            }

            return m_DisplayMode == dm;
        }


        #region SetDisplayMode subfunctions
        /// <summary>
        /// Sets up all the editor controls and inserts them in the list containing all of them.
        /// </summary>
        private void SetUpEditControls()
        {
            // Called once from InitializeInterface; a second call would add each control again.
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
            EditControls.Add(txtFirstAid);
            EditControls.Add(txtFireFighting);
            EditControls.Add(txtECNumber);
        }

        /// <summary>
        /// Loops through all edit controls and hides them.
        /// </summary>
        private void HideEditControls()
        {
            foreach (Control control in EditControls)
            {
                control.Visible = false;
            }

            cmbSignalWord.Visible = false;
            lblSignalWord.Visible = false;
            btnEditSymbols.Visible = false;
        }

        /// <summary>
        /// Loops through all edit controls and shows them.
        /// </summary>
        private void ShowEditControls()
        {
            // Shows every editor, then hides the captions whose field has a header control in the
            // template and the editors for fields the template lacks. The signal word and symbol
            // editors show only in Advanced mode. Template headers are forced visible, the preview
            // repaints, and the editors are laid out.
            foreach (Control control in EditControls)
            {
                control.Visible = true;
            }

            if (m_ViewLabel.Controls["HazardStatementsHeader"] != null)
            {
                lblHazardStatements.Hide();
            }

            if (m_ViewLabel.Controls["PrecautionaryStatementsHeader"] != null)
            {
                lblPrecaution.Hide();
            }

            if (m_ViewLabel.Controls["SignalWordHeader"] != null)
            {
                lblSignalWord.Hide();
            }

            if (m_ViewLabel.Controls["SupplementalInfoHeader"] != null)
            {
                lblSupplemental.Hide();
            }

            if (m_ViewLabel.Controls["SupplierIdentificationHeader"] != null)
            {
                lblSupplier.Hide();
            }

            if (m_ViewLabel.Controls["UNNumberHeader"] != null)
            {
                lblUNNumber.Hide();
            }

            if (m_ViewLabel.Controls["CASNumberHeader"] != null)
            {
                lblCASNumber.Hide();
            }

            // These editors depend on optional fields, so their visibility follows whether the
            // template has them.
            txtECNumber.Visible = (!(this.ECNumber == null));
            txtFirstAid.Visible = (!(this.FirstAidMeasures == null));
            txtFireFighting.Visible = (!(this.FireFightingMeasures == null));

            if (m_GhsLabel.Advanced)
            {
                cmbSignalWord.Visible = true;
                lblSignalWord.Visible = true;
                btnEditSymbols.Visible = true;
            }

            // For the sake of UI consistency, needs to be done by default. There are
            // some templates where this would be a problem...
            foreach (Control header in SectionHeaders)
            {
                iPrintableControl printable = header as iPrintableControl;

                if (printable != null)
                {
                    printable.BufferVisible = true;
                }
            }

            m_ViewLabel.Refresh();
            this.RepositionUIElements();
        }

        /// <summary>
        /// Loops through all controls in display mode and hides them.
        /// </summary>
        private void HideDisplayControls()
        {
            // Hides the printable fields that an editor will cover. Kept visible are the headers,
            // the disclaimer, the signal word in basic mode (where its combo is hidden) and, when
            // the template has no SupplierIdentification control, every control named with
            // "Supplier". Symbol boxes are not touched.
            foreach (Control control in m_ViewLabel.Controls)
            {
                if (!(control is cPictureBox))
                {
                    if ((ReferenceEquals(SignalWord, control) && !m_GhsLabel.Advanced)
                        || control.Name.Contains("Header")
                        || ReferenceEquals(Disclaimer, control)
                        || (SupplierIdentification == null && control.Name.Contains("Supplier")))
                    {
                        continue;
                    }
                    (control as iPrintableControl).BufferVisible = false;
                    control.Visible = false;
                }
            }
            // Sends pbLabel behind the overlays so the editors draw above the preview.
            pbLabel.SendToBack();
        }

        /// <summary>
        /// Loops through all controls in the view label and makes them visible.
        /// </summary>
        private void ShowDisplayControls()
        {
            // Sets BufferVisible on every non-symbol control and Visible to false on each, then
            // repaints the preview.
            foreach (Control control in m_ViewLabel.Controls)
            {
                if (!(control is cPictureBox))
                {
                    (control as iPrintableControl).BufferVisible = true;
                    control.Visible = false;
                }
            }

            m_ViewLabel.Refresh();
        }

        /// <summary>
        /// Populates the edit controls with the current record's label data.
        /// </summary>
        private void PopulateEditControls()
        {
            // Copies m_GhsLabel into the editors. Setting Text on a box raises its TextChanged
            // handler, which writes the same value back to m_GhsLabel.
            txtName.Text = m_GhsLabel.ProductName;

            // The supplier handler is detached while the data source and selection change, so
            // loading does not write back into the label; it is attached again afterwards.
            this.cmbSuppliers.SelectedIndexChanged -= new EventHandler(cmbCompanies_SelectedIndexChanged);
            this.cmbSuppliers.DataSource = m_GhsDatabase.GetSuppliers();
            // IndexOf uses the supplier's equality; a supplier not in the list gives -1, meaning
            // no selection.
            this.cmbSuppliers.SelectedIndex = cmbSuppliers.Items.IndexOf(m_GhsLabel.Supplier);
            this.cmbSuppliers.SelectedIndexChanged += new EventHandler(cmbCompanies_SelectedIndexChanged);

            GhsSignalWord word = m_GhsLabel.SignalWord;

            // Signal words are reloaded for the selected language, and the selection is restored
            // only in Advanced mode.
            cmbSignalWord.DataSource = m_GhsDatabase.GetSignalWords((GhsLanguage)tscmbLanguages.SelectedItem);
            if (m_GhsLabel.Advanced)
            {
                cmbSignalWord.SelectedIndex = cmbSignalWord.Items.IndexOf(word);
            }

            txtUNNumber.Text = m_GhsLabel.UNNumber;
            txtCASNumber.Text = m_GhsLabel.CASNumber;
            txtECNumber.Text = m_GhsLabel.ECNumber;
            txtHazardStatements.Text = m_GhsLabel.HazardStatement;
            txtPrecaution.Text = m_GhsLabel.PrecautionaryMeasures;
            txtSupplemental.Text = m_GhsLabel.SupplementalInformation;

            tsbtnAdvanced.Checked = m_GhsLabel.Advanced;

            if (m_GhsLabel.SignalWord != null)
            {
                SignalWord.PrintText = m_GhsLabel.SignalWord.SignalWord.ToUpperInvariant();
            }
            txtFirstAid.Text = m_GhsLabel.FirstAidMeasures;
            txtFireFighting.Text = m_GhsLabel.FireFightingMeasures;
        }
        #endregion

        /// <summary>
        /// Handles changes required to set the display mode of the editor and updates appropriately.
        /// </summary>
        private void SetUpEditMode()
        {
            // Coming from display mode, it shows the editors, locks the language box, enables the
            // Advanced button, refreshes the symbols, hides the covered fields and loads the
            // editors. Coming from edit or new mode, it only clears m_IsSaved.
            if (m_DisplayMode == DisplayMode.DisplayMode)
            {
                ShowEditControls();
                tscmbLanguages.Enabled = false;
                tsbtnAdvanced.Enabled = true;

                RefreshViewHazardSymbols();

                this.HideDisplayControls();
                PopulateEditControls();

                if (this.m_RecordIndex == -1)
                {
                    // A label with no stored record takes the language currently selected.
                    m_GhsLabel.Language = (GhsLanguage)tscmbLanguages.SelectedItem;
                }
                txtName.Focus();
                txtName.Select(0, 0);
                pnlNewMessage.Hide();
                tsddbtnStyle.Enabled = true;
            }
            m_IsSaved = false;
            m_DisplayMode = DisplayMode.EditMode;
        }

        /// <summary>
        /// Handles changes required to set the display mode of the editor and updates appropriately.
        /// </summary>
        private void SetUpDisplayMode()
        {
            // Leaving edit or new mode with unsaved changes asks to save. No discards the edits by
            // reloading the stored record, or a blank label when there is none. Yes saves, and if
            // the save fails it leaves the mode unchanged with a status message. Then it refreshes
            // the preview, swaps editors for display controls and sets the prompt and style menu
            // from the product name. The border check runs even when already in display mode.
            if (m_DisplayMode != DisplayMode.DisplayMode)
            {
                if (!m_IsSaved)
                {
                    // SavePrompt marks the form saved on No, so the check below is reached only
                    // after Yes.
                    if (SavePrompt() == DialogResult.No)
                    {
                        if (m_ProductIds.DefaultView.Count == 0 || m_RecordIndex == -1)
                        {
                            CreateNewLabel();
                        }
                        else
                        {
                            // m_RecordIndex is a valid view index here, because -1 is handled
                            // above.
                            m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                                Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                                                CultureInfo.InvariantCulture),
                                (GhsLanguage)tscmbLanguages.SelectedItem);
                        }
                    }
                    else if (!m_IsSaved)
                    {
                        // Reached after Yes when Save returned false; the form stays in its
                        // current mode with its edits.
                        m_Main.SetStatusText("Save Failed");
                        return;
                    }
                }
                RefreshViewLabelElements();

                HideEditControls();
                ShowDisplayControls();
                tscmbLanguages.Enabled = true;
                tsbtnAdvanced.Enabled = false;

                if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
                {
                    ShowEmptyDbMessage();
                    tsddbtnStyle.Enabled = false;
                }
                else
                {
                    pnlNewMessage.Hide();
                    tsddbtnStyle.Enabled = true;
                }
            }
            m_DisplayMode = DisplayMode.DisplayMode;

            this.CheckViewLabelElements();
        }

        /// <summary>
        /// Handles changes required to set the display mode of the editor and updates appropriately.
        /// </summary>
        private void SetUpNewMode()
        {
            // As with display mode, a Yes whose save fails stops here, and a No discards without
            // another question.
            if (m_DisplayMode == DisplayMode.EditMode || m_DisplayMode == DisplayMode.NewMode)
            {
                if (!m_IsSaved && SavePrompt() == DialogResult.Yes)
                {
                    if (!m_IsSaved)
                    {
                        m_Main.SetStatusText("Save Failed");
                        return;
                    }
                }
            }

            CreateNewLabel();

            // From display mode, the editors replace the fields. From edit or new mode, only the
            // advanced controls are hidden.
            if (DisplayMode == DisplayMode.DisplayMode)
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

            // Clearing the supplier combo raises cmbCompanies_SelectedIndexChanged, which gives
            // the new label an empty GhsSupplier, so a supplier must be chosen before Save or
            // printing accepts it.
            cmbSuppliers.SelectedIndex = -1;
            txtName.Focus();
            txtName.Select(0, 0);

            pnlNewMessage.Hide();
            pnlWarning.Hide();
            tsddbtnStyle.Enabled = true;
            m_IsSaved = false;
            m_DisplayMode = DisplayMode.NewMode;
        }
        #endregion

        #region Save
        /// <summary>
        /// Yes runs Save, and callers read the result from m_IsSaved. No marks the form saved, so
        /// the edits are dropped without asking again.
        /// </summary>
        private DialogResult SavePrompt()
        {
            DialogResult result = MessageBox.Show(Core.Localizable.SavePromptMessage, Core.Localizable.SavePromptTitle,
                MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes) Save();
            else m_IsSaved = true;
            return result;
        }

        /// <summary>
        /// Used when the form closes. A failed save turns Yes into Cancel so the form stays open;
        /// Cancel leaves m_IsSaved false.
        /// </summary>
        private DialogResult SavePromptCancelable()
        {
            DialogResult result = MessageBox.Show(Core.Localizable.SavePromptMessage, Core.Localizable.SavePromptTitle,
                MessageBoxButtons.YesNoCancel);
            if (result == DialogResult.Yes)
            {
                if (!Save()) result = DialogResult.Cancel;
            }
            else if (result == DialogResult.No)
            {
                m_IsSaved = true;
            }
            return result;
        }

        /// <summary>
        /// If the product is new, this method saves the label to the database and resets the datatable;
        /// otherwise, the label is updated in the database instead. Returns true when the save is successful.
        /// </summary>
        /// <returns>Returns true when the save is successful.</returns>
        public bool Save()
        {
            // Save needs a product name, a supplier with an Id other than -1, and precautionary
            // text no longer than the editor's MaxLength. PrecautionaryMeasures must not be null
            // here.
            if (string.IsNullOrEmpty(m_GhsLabel.ProductName))
            {
                MessageBox.Show(Core.Localizable.EnterProductNameError, Core.Localizable.MissingRequiredInfoError,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }
            else if (m_GhsLabel.Supplier == null || m_GhsLabel.Supplier.Id == -1)
            {
                MessageBox.Show(Core.Localizable.SelectSupplierError, Core.Localizable.MissingRequiredInfoError,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }
            else if (m_GhsLabel.PrecautionaryMeasures.Length > txtPrecaution.MaxLength)
            {
                string message = string.Format(CultureInfo.CurrentCulture, Core.Localizable.PrecautionaryStatementsTooLongFormatted, this.txtPrecaution.MaxLength);
                MessageBox.Show(message, Core.Localizable.InvalidInfoError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            // ProductId -1 before saving means a new product. SaveLabel returns the stored id, and
            // -1 counts as failure.
            int currentProductId = m_GhsLabel.ProductId;
            int newProductId = m_GhsDatabase.SaveLabel(m_GhsLabel);
            if (newProductId != -1)
            {
                m_IsSaved = true;

                if (currentProductId == -1)
                {
                    // LoadDataRow with acceptChanges true adds the new product to the table as an
                    // unchanged row.
                    m_ProductIds.LoadDataRow(new object[] { newProductId, m_GhsLabel.ProductName, m_GhsLabel.UNNumber, m_GhsLabel.CASNumber, m_GhsLabel.ECNumber }, true);
                    // The search filter is cleared so the new row is always part of the view.
                    m_ProductIds.DefaultView.RowFilter = string.Empty;

                    // A linear search for the new id in the name-sorted view gives its position;
                    // if the new product sorts third by name, m_RecordIndex becomes 2.
                    for (int index = 0; index < m_ProductIds.DefaultView.Count; index++)
                    {
                        if (Convert.ToInt32(m_ProductIds.DefaultView[index]["ProductId"], CultureInfo.InvariantCulture) == newProductId)
                        {
                            m_RecordIndex = index;
                            break;
                        }
                    }

                    // The edited label is replaced by the one reloaded from the database.
                    m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                        Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], CultureInfo.InvariantCulture),
                        (GhsLanguage)tscmbLanguages.SelectedItem);

                    RefreshViewLabelElements();
                }
                else
                {
                    // For an existing product, the table row is updated only if the view row at
                    // m_RecordIndex still has this id.
                    if (Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                        CultureInfo.InvariantCulture) == m_GhsLabel.ProductId)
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

        /// <summary>
        /// This method is not used and currently does nothing.
        /// </summary>
        /// <returns>Returns false.</returns>
        public bool SaveAs()
        {
            return false;
        }
        #endregion

        /// <summary>
        /// Deletes the current product, if it can be deleted, and sets the label back to the first record.
        /// </summary>
        /// <returns>True if the record is deleted; false otherwise.</returns>
        public bool DeleteRecord()
        {
            // After a Yes, the database deletes the product, and only a successful delete changes
            // the table and the view.
            if (MessageBox.Show(
                string.Format(CultureInfo.CurrentCulture, Core.Localizable.DeleteRecordPromptFormatted, this.RecordName),
                Properties.Resources.modulename,
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                if (m_GhsDatabase.DeleteProduct(m_GhsLabel.ProductId))
                {
                    // Removing through the view row deletes the table row that m_RecordIndex
                    // points at. Deleting the last row in the view steps the index back one;
                    // deleting the only row leaves -1 and a blank label. With 3 rows and index 2,
                    // 2 rows remain and the index becomes 1.
                    m_ProductIds.Rows.Remove(m_ProductIds.DefaultView[m_RecordIndex].Row);

                    if (m_RecordIndex > m_ProductIds.DefaultView.Count - 1)
                    {
                        m_RecordIndex--;
                    }

                    if (m_RecordIndex != -1)
                    {
                        m_GhsLabel =
                            m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                                                                      CultureInfo.InvariantCulture),
                                                      (GhsLanguage)tscmbLanguages.SelectedItem);
                    }
                    else
                    {
                        CreateNewLabel();
                    }

                    RefreshViewLabelElements();
                    return true;
                }
            }
            return false;
        }

        public void SetFont(string family)
        {
            // Refreshing reapplies m_Main.DefaultFont to every label field.
            if (m_ViewLabel != null)
            {
                this.RefreshViewLabelElements();
            }
        }

        #region GoTo
        /// <summary>
        /// Puts the editor at the very first record of the database.
        /// </summary>
        public void GoToFirstRecord()
        {
            // An empty view falls back to a blank label. Otherwise the first record loads unless
            // it is already current. The border check runs in every case.
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex != 0)
            {
                m_RecordIndex = 0;
                m_GhsLabel =
                    m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"], CultureInfo.InvariantCulture),
                                              (GhsLanguage)tscmbLanguages.SelectedItem);

                RefreshViewLabelElements();
            }
            this.CheckViewLabelElements();
        }

        /// <summary>
        /// Puts the editor at the previous record, if one exists.
        /// </summary>
        public void GoToPreviousRecord()
        {
            // Decrementing inside the indexer moves the index before reading, so index 3 reads row
            // 2. At 0 or -1 nothing loads.
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex > 0)
            {
                m_GhsLabel =
                    m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[--m_RecordIndex]["ProductId"],
                                                              CultureInfo.InvariantCulture),
                                              (GhsLanguage)tscmbLanguages.SelectedItem);

                RefreshViewLabelElements();
            }
            this.CheckViewLabelElements();
        }

        /// <summary>
        /// Puts the editor at the next record, if one exists.
        /// </summary>
        public void GoToNextRecord()
        {
            // Incrementing inside the indexer moves the index before reading, so -1 loads row 0.
            // On the last row nothing loads.
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex < m_ProductIds.DefaultView.Count - 1)
            {
                m_GhsLabel =
                    m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[++m_RecordIndex]["ProductId"],
                                                              CultureInfo.InvariantCulture),
                                              (GhsLanguage)tscmbLanguages.SelectedItem);

                RefreshViewLabelElements();
            }
            this.CheckViewLabelElements();
        }

        /// <summary>
        /// Puts the editor at the very last record of the database.
        /// </summary>
        public void GoToLastRecord()
        {
            // The last record loads unless it is already current; an empty view gives a blank
            // label.
            if (m_ProductIds.DefaultView.Count == 0)
            {
                CreateNewLabel();
                RefreshViewLabelElements();
            }
            else if (m_RecordIndex != m_ProductIds.DefaultView.Count - 1)
            {
                m_RecordIndex = m_ProductIds.DefaultView.Count - 1;
                m_GhsLabel =
                    m_GhsDatabase.GetGhsLabel(Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                                                              CultureInfo.InvariantCulture),
                                              (GhsLanguage)tscmbLanguages.SelectedItem);

                RefreshViewLabelElements();
            }
            this.CheckViewLabelElements();
        }
        #endregion

        #region Export
        private void tsbtnExport_Click(object sender, EventArgs e)
        {
            Export();
        }

        [SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId = "EditModule.cPanel.op_Equality(EditModule.cPanel,EditModule.cPanel)", Justification = "The values in the comparison are not actually passed to the API.")]
        private int Export()
        {
            // Returns 1 after OK in the save dialog, even when serialization failed and a message
            // was shown. It returns -1 on Cancel, and 0 when there is no label or for any other
            // dialog result.
            if (m_GhsLabel != null)
            {
                FileDialog savedlg = new SaveFileDialog();
                savedlg.ValidateNames = true;
                savedlg.DefaultExt = "dlpx";
                savedlg.AddExtension = true;
                savedlg.Filter = string.Format(CultureInfo.CurrentCulture,
                    "{0}|*.dlpx",
                    EditModule.Localizable.LabelDesignerFormat);
                DialogResult ret = savedlg.ShowDialog();

                if (ret == DialogResult.OK)
                {
                    // Exports the print panel, rebuilt for the current label.
                    this.SelectPrintLabel();

                    // save as full color file
                    this.m_PrintLabel.Name = Path.GetFileName(savedlg.FileName);
                    // The print panel is renamed to the chosen file name. With PrintFullColor,
                    // SeparateSymbolAndBorder also adds border picture boxes before serialization.
                    // Both changes stay on m_PrintLabel afterwards.
                    if (oblavia.Properties.Settings.Default.PrintFullColor)
                    {
                        this.SeparateSymbolAndBorder(m_PrintLabel);
                    }

                    TextWriter writer = null;
                    try
                    {
                        XmlRootAttribute xRoot = new XmlRootAttribute("dlpx");
                        // StreamWriter creates the file or overwrites an existing one, and writes
                        // UTF-8.
                        writer = new StreamWriter(savedlg.FileName);

                        // Uses the same "dlpx" root element that OpenTemplate reads.
                        XmlSerializer xs = new XmlSerializer(typeof(cPanel), xRoot);
                        xs.Serialize(writer, this.m_PrintLabel);
                        writer.Close();
                    }
                    catch (XmlException xe)
                    {
                        MessageBox.Show(xe.Message, EditModule.Localizable.XmlParseError,
                            MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                    catch (InvalidOperationException ioe)
                    {
                        MessageBox.Show(ioe.Message, EditModule.Localizable.XmlSerializationError,
                            MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                    finally
                    {
                        if (writer != null) writer.Close();
                        savedlg.Dispose();
                    }
                    return 1;
                }
                else if (ret == DialogResult.Cancel)
                {
                    savedlg.Dispose();
                    return -1;
                }
            }
            return 0;
        }
        #endregion

        #region Control Events
        private void btnEditCompanies_Click(object sender, EventArgs e)
        {
            // Opens the supplier editor on the combo's current list, and OK adopts the supplier
            // chosen there.
            frmSupplierInfo supInfo = new frmSupplierInfo(m_GhsDatabase, (GhsSupplierCollection)this.cmbSuppliers.DataSource);
            supInfo.SelectedSupplier = m_GhsLabel.Supplier;

            if (supInfo.ShowDialog() == DialogResult.OK)
            {
                this.m_GhsLabel.Supplier = supInfo.SelectedSupplier;
            }

            // Either way, the combo is rebound to the editor's list with its handler detached, so
            // rebinding does not overwrite the label's supplier.
            this.cmbSuppliers.SelectedIndexChanged -= new EventHandler(cmbCompanies_SelectedIndexChanged);
            this.cmbSuppliers.DataSource = supInfo.Suppliers;
            this.cmbSuppliers.SelectedItem = m_GhsLabel.Supplier;
            this.cmbSuppliers.SelectedIndexChanged += new EventHandler(cmbCompanies_SelectedIndexChanged);

            supInfo.Dispose();
        }

        private void cmbCompanies_SelectedIndexChanged(object sender, EventArgs e)
        {
            // -1, for example after SetUpNewMode clears the combo, gives the label an empty
            // GhsSupplier rather than null. The supplier fields on the preview are then refilled.
            if (cmbSuppliers.SelectedIndex != -1)
            {
                m_GhsLabel.Supplier = (GhsSupplier)cmbSuppliers.SelectedItem;
            }
            else
            {
                m_GhsLabel.Supplier = new GhsSupplier();
            }
            this.SetLabelSupplierInformation(m_ViewLabel);
            this.m_ViewLabel.Refresh();
        }

        private void txtUNNumber_TextChanged(object sender, EventArgs e)
        {
            this.m_GhsLabel.UNNumber = txtUNNumber.Text;
        }

        private void txtCASNumber_TextChanged(object sender, EventArgs e)
        {
            this.m_GhsLabel.CASNumber = txtCASNumber.Text;
        }

        /// <summary>
        /// Sets the row filter for the product ids and attempts to sync the current record to the new filtered list.
        /// </summary>
        /// <param name="search">The database string to search in.</param>
        /// <param name="type">The parameter by which to filter.</param>
        /// <returns>Returns the filtered set of records.</returns>
        public string[] SearchDatabase(string search, string type)
        {
            List<string> records = new List<string>();
            // Spaces are removed from the type to form the column name, so "Product Name" becomes
            // "ProductName".
            string realType = type.Replace(" ", "");
            // Filters by prefix: searching for "ace" becomes ProductName LIKE 'ace%'. Single
            // quotes are doubled to stay inside the string literal, and on Mono MonoSupport does
            // the escaping instead.
            m_ProductIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture, "{0} LIKE '{1}%'", realType, MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(search) : search.Replace("'", "''"));
            // The index starts at 0 and is moved to the current record's position below if that
            // record is still visible.
            m_RecordIndex = 0;
            if (m_ProductIds.DefaultView.Count != 0)
            {
                // if the current record is not the first record, check if the current record can
                // be found in the list
                if (m_GhsLabel.ProductId != Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                    CultureInfo.InvariantCulture))
                {
                    // DefaultView.Find searches the sort key, ProductName, so it returns the first
                    // row with exactly this name; with duplicate names that can be another
                    // product's row.
                    int index = m_ProductIds.DefaultView.Find(m_GhsLabel.ProductName);

                    if (index != -1) m_RecordIndex = index;

                    // if it can't be found, that means the record is now invisible
                    // so just set the record to the first in the list
                    else
                    {
                        // The current record is filtered out, so the first visible record loads.
                        m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                            Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                                CultureInfo.InvariantCulture),
                                (GhsLanguage)tscmbLanguages.SelectedItem);
                        RefreshViewLabelElements();
                        this.CheckViewLabelElements();
                    }
                }

                // Parse through all the records to take out the data type from each record
                foreach (DataRowView row in m_ProductIds.DefaultView)
                {
                    // The result lists the searched column's values in view order.
                    records.Add(row[realType].ToString());
                }
            }
            else
            {
                // No matches: a blank label replaces the current one, and m_RecordIndex stays 0
                // over an empty view.
                m_GhsLabel = new GhsLabel((GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
            }
            return records.ToArray();
        }

        /// <summary>
        /// Clears the product ids datatable row filter, resync the current record, and refresh the label view.
        /// </summary>
        public void ClearSearch()
        {
            // Quickly and painlessly reset the row filter
            m_ProductIds.DefaultView.RowFilter = string.Empty;

            // Select the first record in case the current record is hidden
            m_RecordIndex = 0;
            // Jumps to the first record rather than staying on the current one.
            if (m_ProductIds.DefaultView.Count != 0)
            {
                m_GhsLabel = m_GhsDatabase.GetGhsLabel(
                    Convert.ToInt32(m_ProductIds.DefaultView[m_RecordIndex]["ProductId"],
                        CultureInfo.InvariantCulture),
                        (GhsLanguage)tscmbLanguages.SelectedItem);
                RefreshViewLabelElements();
                this.CheckViewLabelElements();
            }
        }

        private void txtPrecaution_TextChanged(object sender, EventArgs e)
        {
            // Keeps the label and the preview in step on every keystroke, and turns the box gold
            // while the printed text overflows its field.
            m_GhsLabel.PrecautionaryMeasures = txtPrecaution.Text;
            PrecautionaryStatements.PrintText = txtPrecaution.Text;
            if (PrecautionaryStatements.IsTruncated)
            {
                txtPrecaution.BackColor = System.Drawing.Color.Gold;
            }
            else
            {
                txtPrecaution.BackColor = System.Drawing.SystemColors.Window;
            }
        }

        private void txtSupplemental_TextChanged(object sender, EventArgs e)
        {
            // Without a supplemental field in the template, input is ignored and the label keeps
            // its old value.
            if (this.m_GhsLabel == null || this.SupplementalInformation == null)
                return;

            m_GhsLabel.SupplementalInformation = txtSupplemental.Text;
            this.SupplementalInformation.PrintText = txtSupplemental.Text;

            if (SupplementalInformation.IsTruncated)
            {
                txtSupplemental.BackColor = System.Drawing.Color.Gold;
            }
            else
            {
                txtSupplemental.BackColor = System.Drawing.SystemColors.Window;
            }
        }

        private void btnEditHazards_Click(object sender, EventArgs e)
        {
            // Advanced mode edits hazard statements directly. Basic mode edits hazard categories,
            // limited to the family's MaxSymbols or otherwise the slot count. Setting the text box
            // afterwards raises txtHazardStatements_TextChanged, which recolours the box for
            // overflow.
            if (m_GhsLabel.Advanced)
            {
                frmGhsHazardStatements ghsFrm = new frmGhsHazardStatements(m_GhsLabel, m_GhsDatabase);
                if (ghsFrm.ShowDialog() == DialogResult.OK)
                {
                    m_GhsLabel.HazardStatements = ghsFrm.HazardStatements;
                    RefreshViewLabelElements();
                    txtHazardStatements.Text = m_GhsLabel.HazardStatement;
                }
                ghsFrm.Dispose();
            }
            else
            {
                frmGhsHazardCategories ghsFrm = new frmGhsHazardCategories(m_GhsLabel, m_GhsDatabase);
                ghsFrm.MaximumSymbols = m_SelectedTemplate.Family != null ? m_SelectedTemplate.Family.MaxSymbols : HazardSymbols.Length;

                if (ghsFrm.ShowDialog() == DialogResult.OK)
                {
                    m_GhsLabel.HazardCategories = ghsFrm.HazardCategories;
                    RefreshViewLabelElements();
                    txtHazardStatements.Text = m_GhsLabel.HazardStatement;
                }
                ghsFrm.Dispose();
            }
        }

        /// <summary>
        /// Counts the symbols of all categories by name, then subtracts Exclamation occurrences
        /// that a stronger symbol cancels. Skull cancels those from classes starting with "3.1".
        /// Corrosive cancels one from class "3.3". Health in class "3.4a" cancels one from "3.4b",
        /// or else one from "3.3". This works in whichever order the categories arrive. Each name
        /// whose final count is not zero yields one symbol object.
        /// </summary>
        public static GhsHazardSymbolCollection HazComSymbolsBuilder(GhsHazardCategoryCollection categories)
        {
            // Symbols appear in the order they are added to the database.
            // The exclamation mark is a suppressable symbol: So long as the prototype
            // table defines the GHS symbols in the Id order:

            // GHS02, GHS03, GHS04, GHS05, GHS06, GHS07, GHS08, and GHS09,
            // Then the algorithm will not need to change.
            // Will need to change if the symbol ids change at all (e.g. re-arranging).

            bool skull = false;
            bool corrosive = false;
            bool health = false;
            // Number of Exclamation marks from "3.1" classes seen before any Skull. A later Skull
            // subtracts them all at once and resets the number to 0.
            int suppressableExclaim = 0;

            // Set by a "3.3" Exclamation seen before any Corrosive. A later Corrosive, or a Health
            // in class "3.4a", subtracts one and clears it. As a flag it holds at most one pending
            // suppression.
            bool skullStatements = false;
            // Set by a "3.4b" Exclamation seen before Health in class "3.4a", which later
            // subtracts one and clears it.
            bool healthStatements = false;
            // Count per symbol name. Empty names are not counted, but they still pass through the
            // checks below.
            Dictionary<string, int> symbols = new Dictionary<string, int>();
            foreach (GhsHazardCategory category in categories)
            {
                foreach (GhsHazardSymbol symbol in category.Symbols)
                {
                    if (!string.IsNullOrEmpty(symbol.Name))
                    {
                        if (symbols.ContainsKey(symbol.Name))
                        {
                            symbols[symbol.Name]++;
                        }
                        else
                        {
                            symbols[symbol.Name] = 1;
                        }
                    }

                    // Check for skull
                    if (symbol.Name == "Skull")
                    {
                        // Cancels every pending "3.1" Exclamation, provided an Exclamation has
                        // been counted.
                        if (symbols.ContainsKey("Exclamation") && suppressableExclaim > 0)
                        {
                            symbols["Exclamation"] -= suppressableExclaim;
                            suppressableExclaim = 0;
                        }
                        skull = true;
                    }
                    // Check for corrosive
                    else if (symbol.Name == "Corrosive")
                    {
                        // Cancels the pending "3.3" Exclamation, if one was seen before this
                        // Corrosive.
                        if (symbols.ContainsKey("Exclamation"))
                        {
                            if (skullStatements)
                            {
                                symbols["Exclamation"] -= 1;
                                skullStatements = false;
                            }
                        }
                        corrosive = true;
                    }
                    // Check for Health.
                    else if (symbol.Name == "Health" && category.Class.Code == "3.4a")
                    {
                        // A pending "3.4b" Exclamation is cancelled before a pending "3.3" one,
                        // and only one of the two per Health symbol.
                        if (symbols.ContainsKey("Exclamation"))
                        {
                            if (healthStatements)
                            {
                                symbols["Exclamation"] -= 1;
                                healthStatements = false;
                            }
                            else if (skullStatements)
                            {
                                symbols["Exclamation"] -= 1;
                                skullStatements = false;
                            }
                        }
                        health = true;
                    }
                    // Check for skull exclamation mark
                    else if (symbol.Name == "Exclamation")
                    {
                        // An Exclamation from a "3.1" class is subtracted at once if Skull was
                        // already seen; otherwise it is queued for a later Skull.
                        if (category.Class.Code.StartsWith("3.1", StringComparison.Ordinal))
                        {
                            if (skull)
                            {
                                symbols["Exclamation"] -= 1;
                            }
                            else
                            {
                                suppressableExclaim++;
                            }
                        }
                        // The "3.3" and "3.4b" checks follow the same pattern: subtract now if the
                        // cancelling symbol came first, otherwise set the pending flag.
                        if (category.Class.Code == "3.3")
                        {
                            if (corrosive)
                            {
                                symbols["Exclamation"] -= 1;
                            }
                            else
                            {
                                skullStatements = true;
                            }
                        }
                        else if (category.Class.Code == "3.4b")
                        {
                            if (health)
                            {
                                symbols["Exclamation"] -= 1;
                            }
                            else
                            {
                                healthStatements = true;
                            }
                        }
                    }
                }
            }

            // One Exclamation from a "3.1" class plus a Skull ends with Exclamation 1 - 1 = 0, so
            // only Skull is added.
            GhsHazardSymbolCollection symbolsCollection = new GhsHazardSymbolCollection();

            foreach (KeyValuePair<string, int> symbol in symbols)
            {
                // A count of zero drops the symbol. Each remaining name is mapped to the first
                // symbol with that name, searching the categories in order, so one object per
                // name.
                if (symbol.Value != 0)
                {
                    foreach (GhsHazardCategory category in categories)
                    {
                        GhsHazardSymbol foundSymbol = null;
                        foreach (GhsHazardSymbol categorySymbol in category.Symbols)
                        {
                            if (categorySymbol.Name == symbol.Key)
                            {
                                foundSymbol = categorySymbol;
                                break;
                            }
                        }
                        if (foundSymbol != null)
                        {
                            symbolsCollection.Add(foundSymbol);
                            break;
                        }
                    }
                }
            }
            return symbolsCollection;
        }


        private void btnEditPrecaution_Click(object sender, EventArgs e)
        {
            // The statement picker works in the label's language and starts from the editor's
            // text.
            frmPrecautionaryStatements ghsPsFrm = new frmPrecautionaryStatements(m_GhsLabel.Language, m_GhsDatabase);

            ghsPsFrm.PrecautionaryStatements = txtPrecaution.Text;

            if (ghsPsFrm.ShowDialog() == DialogResult.OK)
            {
                // Results longer than 1024 characters are cut to the first 1024. Setting Text
                // raises txtPrecaution_TextChanged, which updates the label and the preview.
                if (ghsPsFrm.PrecautionaryStatements.Length > 1024)
                {
                    txtPrecaution.Text = ghsPsFrm.PrecautionaryStatements.Substring(0, 1024);
                }
                else
                {
                    txtPrecaution.Text = ghsPsFrm.PrecautionaryStatements;
                }
            }
            ghsPsFrm.Dispose();
        }

        private void txtName_TextChanged(object sender, EventArgs e)
        {
            // Refits the name box's font on every keystroke with the same 7% horizontal padding as
            // the printed name. Empty text makes GetResizedFont return null, which resets Font to
            // the inherited font.
            m_GhsLabel.ProductName = txtName.Text;
            this.txtName.Font = GetResizedFont(this.txtName.CreateGraphics(), this.txtName.Text, this.txtName.Font, this.txtName.Bounds,
                Math.Ceiling(ProductIdentifier.ActualPosition.Width * 0.07), 0);
        }

        private void frmGHS_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancel in the save prompt, or a failed save, keeps the form open. The parent's
            // Resize handler is removed in either case.
            if (!m_IsSaved)
            {
                if (SavePromptCancelable() == DialogResult.Cancel)
                    e.Cancel = true;
            }

            if (this.Parent != null)
            {
                this.Parent.Resize -= Parent_Resize;
            }
        }

        private void btnEditSymbols_Click(object sender, EventArgs e)
        {
            frmGhsHazardSymbols frmHSymbols = new frmGhsHazardSymbols(m_GhsLabel.HazardSymbols, m_GhsDatabase);
            // The picker allows at most 5 symbols whatever the template's slot count. Picking more
            // than the slots shows the warning panel on the next refresh.
            frmHSymbols.MaximumSymbols = 5;
            if (frmHSymbols.ShowDialog() == DialogResult.OK)
            {
                m_GhsLabel.HazardSymbols = frmHSymbols.SelectedHazardSymbols;
                RefreshViewLabelElements();
            }
            frmHSymbols.Dispose();
        }

        private void tsbtnAdvanced_Click(object sender, EventArgs e)
        {
            // Works only outside display mode. It asks for the opposite of the button's current
            // state. If SetAdvanced returns false, the mode is unchanged and the message names the
            // direction that failed.
            if (m_GhsLabel != null && m_DisplayMode != DisplayMode.DisplayMode)
            {
                if (!m_GhsLabel.SetAdvanced(!tsbtnAdvanced.Checked, m_GhsDatabase))
                {
                    if (tsbtnAdvanced.Checked)
                    {
                        MessageBox.Show(Core.Localizable.CouldNotDisableAdvancedError, Core.Localizable.SetAdvancedErrorTitle,
                            MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                    else
                    {
                        MessageBox.Show(Core.Localizable.CouldNotEnableAdvancedError, Core.Localizable.SetAdvancedErrorTitle,
                            MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                }
                else
                {
                    this.cmbSignalWord.SelectedItem = m_GhsLabel.SignalWord;
                    // On success, the button, the signal word combo and caption, and the symbols
                    // button all follow m_GhsLabel.Advanced.
                    tsbtnAdvanced.Checked = lblSignalWord.Visible = cmbSignalWord.Visible = btnEditSymbols.Visible = m_GhsLabel.Advanced;
                    RefreshViewLabelElements();

                    // This is likely unnecessary, but let's keep the sendtoback
                    // call around just in case.
                    this.pbLabel.SendToBack();

                    if (tsbtnAdvanced.Checked)
                    {
                        ttTips.SetToolTip(this.btnEditHazards, Core.Localizable.AdvancedModeTip);
                    }
                    else
                    {
                        ttTips.SetToolTip(this.btnEditHazards, Core.Localizable.BasicModeTip);
                    }
                }
            }

            this.Refresh();
        }

        private void cmbSignalWord_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only advanced labels take a chosen signal word. In basic mode the combo is hidden
            // and changes are ignored.
            if (m_GhsLabel != null && m_GhsLabel.Advanced && cmbSignalWord.SelectedIndex != -1)
            {
                m_GhsLabel.SignalWord = (GhsSignalWord)cmbSignalWord.SelectedItem;
            }
        }

        private void txtHazardStatements_TextChanged(object sender, EventArgs e)
        {
            // The box is read-only, so this fires when code sets its text after hazard editing. It
            // updates the preview only, not m_GhsLabel, and the normal colour is Control rather
            // than Window.
            HazardStatements.PrintText = txtHazardStatements.Text;

            if (HazardStatements.IsTruncated)
            {
                txtHazardStatements.BackColor = System.Drawing.Color.Gold;
            }
            else
            {
                txtHazardStatements.BackColor = System.Drawing.SystemColors.Control;
            }
        }

        private void btnWarn_Click(object sender, EventArgs e)
        {
            // Shows the sender's Tag as a warning when one is set.
            if (((Control)sender).Tag != null)
            {
                MessageBox.Show(((Control)sender).Tag.ToString(), Core.Localizable.TextElementWarning,
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void ChooseStyle(object sender, EventArgs e)
        {
            // Checks only the clicked item and shows its text on the button. The refresh then
            // picks the matching template, and the current mode's visibility is applied again.
            foreach (ToolStripMenuItem tsmi in tsddbtnStyle.DropDownItems)
            {
                if (ReferenceEquals(tsmi, sender))
                {
                    tsmi.Checked = true;
                    tsddbtnStyle.Text = tsmi.Text;
                }
                else
                {
                    tsmi.Checked = false;
                }
            }
            RefreshViewLabelElements();
            CheckViewLabelElements();
            if (this.DisplayMode == DisplayMode.DisplayMode)
            {
                ShowDisplayControls();
                HideEditControls();
            }
            else
            {
                ShowEditControls();
                HideDisplayControls();
            }
        }

        #region EditMode specific buttons
        private void tscmbStyle_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.RefreshViewLabelElements();
        }

        public void SetDatabase(IGhsDatabase ghsDatabase)
        {
            this.m_GhsDatabase = ghsDatabase;
        }

        public void SetTabOrder(Control container)
        {
            // Sorts the container's direct children with TabSchemeComparer in AcrossFirst order
            // and numbers their TabIndex 0, 1, 2 and so on. Nested controls keep their own
            // indexes.
            ArrayList arr = new ArrayList();
            arr.AddRange(container.Controls);
            arr.Sort(new TabSchemeComparer(TabScheme.AcrossFirst));

            int TabCount = 0;
            foreach (Control ctrl in arr)
            {
                ctrl.TabIndex = TabCount++;
            }
        }

        private void txtECNumber_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.ECNumber = txtECNumber.Text;
        }

        private void txtFireFighting_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.FireFightingMeasures = txtFireFighting.Text;
        }

        private void txtFirstAid_TextChanged(object sender, EventArgs e)
        {
            m_GhsLabel.FirstAidMeasures = txtFirstAid.Text;
        }
        #endregion

        #region Size and Zoom
        private void frmMain_Shown(object sender, EventArgs e)
        {
            // Sized again once shown, when Parent is known, and it follows later parent resizes.
            // FormClosing removes that handler.
            AdjustFormSize();
            if (this.Parent != null)
            {
                this.Parent.Resize += Parent_Resize;
            }
            // The preview is made visible only here, after the first sizing.
            m_ViewLabel.Visible = true;
        }

        private void Parent_Resize(object sender, EventArgs e)
        {
            AdjustFormSize();
        }
        #endregion
        #endregion

        public void PauseDrawing(IntPtr hWnd)
        {
            // Sends WM_SETREDRAW with wParam 0 straight to the window's default procedure, which
            // stops the window from repainting until ResumeDrawing sends wParam 1.
            NativeWindow nativeWindow = NativeWindow.FromHandle(hWnd);
            Message pauseMsg = Message.Create(hWnd, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero);
            nativeWindow.DefWndProc(ref pauseMsg);
        }

        public void ResumeDrawing(IntPtr hWnd)
        {
            NativeWindow nativeWindow = NativeWindow.FromHandle(hWnd);
            Message resumeMsg = Message.Create(hWnd, WM_SETREDRAW, new IntPtr(1), IntPtr.Zero);
            nativeWindow.DefWndProc(ref resumeMsg);
        }

        private void SeparateSymbolAndBorder(cPanel template)
        {
            // For each filled slot, adds a clone named "HazardBorder" that shows the Blank image
            // above the slot, and switches the slot itself to the symbol's PrintSymbol. That
            // leaves two overlapping controls for each filled slot.
            cPictureBox borderSym;

            foreach (HazardSymbolUiDataPair pair in GetHazardSymbolUiDataPairEnumerator(template, m_GhsLabel))
            {
                borderSym = (cPictureBox)pair.Ui.Clone();
                borderSym.Name = "HazardBorder";
                borderSym.PrintImage = new SvgImage(Core.Properties.Resources.Blank);
                template.Controls.Add(borderSym);
                borderSym.BringToFront();
                pair.Ui.PrintImage = pair.Data.PrintSymbol;
            }
        }

        // This construct is necessary so every usage of this code can depend
        // on the Count of the symbol control array instead of on the number of
        // HazardSymbols. New template support is much easier this way.
        private static IEnumerable GetHazardSymbolUiDataPairEnumerator(cPanel template, GhsLabel label)
        {
            // Counts every cPictureBox as a slot, then pairs HazardSymbol1 to HazardSymbolN with
            // label symbols 0 to N-1, stopping at whichever runs out. Counting finishes before the
            // first pair is yielded, so clones added by the caller during iteration are neither
            // counted nor enumerated.
            int count = 0;
            foreach (Control control in template.Controls)
            {
                if (control is cPictureBox)
                {
                    count++;
                }
            }

            if (label.HazardSymbols != null)
            {
                for (int i = 0; i < count; i++)
                {
                    if (i < label.HazardSymbols.Count)
                    {
                        yield return new HazardSymbolUiDataPair(
                            (cPictureBox)template.Controls["HazardSymbol" + (i + 1)],
                            label.HazardSymbols[i]);
                    }
                }
            }
        }

        public void PrintDie(DataRecord record, Graphics g)
        {
            // Draws one record onto a caller-supplied Graphics. It loads the record in the
            // selected language, builds the print panel, scales both axes by 1.0416666, refits the
            // fonts and prints, then restores the previous label. The scale transform remains on g
            // afterwards.
            GhsLabel oldLabel = m_GhsLabel;

            m_GhsLabel = m_GhsDatabase.GetGhsLabel(record.Id, (GhsLanguage)tscmbLanguages.SelectedItem);
            SelectPrintLabel();

            g.ScaleTransform(1.0416666f, 1.0416666f);

            this.AutoSizePrintFonts(g);

            m_PrintLabel.Print(g);

            m_GhsLabel = oldLabel;
        }

        public void AutoSizePrintFonts(Graphics g)
        {
            // A direct cast passes null through when a control is missing, and AutoSizePrintFont
            // skips null.
            AutoSizePrintFont(g, (cTransparentLabelBase)m_PrintLabel.Controls["ProductIdentifier"]);
            AutoSizePrintFont(g, (cTransparentLabelBase)m_PrintLabel.Controls["SupplierIdentification"]);
            AutoSizePrintFont(g, (cTransparentLabelBase)m_PrintLabel.Controls["Disclaimer"]);
            AutoSizePrintFont(g, (cTransparentLabelBase)m_PrintLabel.Controls["SignalWord"]);
        }

        public void AutoSizePrintFont(Graphics g, cTransparentLabelBase pc)
        {
            if (pc != null)
            {
                // The horizontal padding is 7% of ProductIdentifier's ActualPosition width,
                // rounded up, for every field passed in. Empty print text yields a null PrintFont.
                pc.PrintFont = GetResizedFont(g, pc.PrintText, pc.PrintFont, pc.ActualPosition,
                    Math.Ceiling(ProductIdentifier.ActualPosition.Width * 0.07), 0);
            }
        }

        /// <summary>
        /// Hides System.Windows.Forms.MessageBox inside this class: every MessageBox.Show call here
        /// goes through a proxy created on first use with this form.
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

        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container, both label panels, the latest print document, the
            // supplemental, precautionary and hazard borders, and the product table.
            if (disposing && (components != null))
            {
                if (components != null)
                {
                    components.Dispose();
                }

                if (m_ViewLabel != null)
                {
                    m_ViewLabel.Dispose();
                }

                if (m_PrintLabel != null)
                {
                    m_PrintLabel.Dispose();
                }

                if (m_PrintDocument != null)
                {
                    m_PrintDocument.Dispose();
                }

                if (m_SuplInfoBorder != null)
                {
                    m_SuplInfoBorder.Dispose();
                }

                if (m_PStateBorder != null)
                {
                    m_PStateBorder.Dispose();
                }

                if (m_HStateBorder != null)
                {
                    m_HStateBorder.Dispose();
                }

                if (m_ProductIds != null)
                {
                    m_ProductIds.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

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
        /// <summary>
        /// Selecting a language here raises ChangeLanguage. The box is disabled during edit and new
        /// modes.
        /// </summary>
        private System.Windows.Forms.ToolStripComboBox tscmbLanguages;
        private System.Windows.Forms.ToolStripButton tsbtnAdvanced;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ComboBox cmbSignalWord;
        protected internal System.Windows.Forms.Button btnEditSymbols;
        private System.Windows.Forms.Label lblSignalWord;
        /// <summary>
        /// Also carries the warning texts that CheckViewLabelElements sets on the border panels.
        /// </summary>
        private System.Windows.Forms.ToolTip ttTips;
        private System.Windows.Forms.Label lblNewMessage;
        /// <summary>
        /// Prompt shown for an empty database or a new, unsaved label in display mode.
        /// </summary>
        private System.Windows.Forms.Panel pnlNewMessage;
        private System.Windows.Forms.Label lblClick;
        /// <summary>
        /// Holds m_ViewLabel. Its Left and Top are the offset RepositionUIElement adds when mapping
        /// label coordinates to the label area.
        /// </summary>
        private System.Windows.Forms.PictureBox pbLabel;
        private System.Windows.Forms.TextBox txtFirstAid;
        private System.Windows.Forms.TextBox txtFireFighting;
        private System.Windows.Forms.TextBox txtECNumber;
        /// <summary>
        /// Shown instead of the label when it is invalid or has more symbols than slots; lbInvalids
        /// lists the reasons.
        /// </summary>
        private System.Windows.Forms.Panel pnlWarning;
        private System.Windows.Forms.Label lblWarning;
        private System.Windows.Forms.ListBox lbInvalids;
        /// <summary>
        /// Its items are built from the embedded templates in InitializeInterface, and the Checked
        /// flag records the chosen style.
        /// </summary>
        private System.Windows.Forms.ToolStripDropDownButton tsddbtnStyle;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel tsslblZoom;
        /// <summary>
        /// Scrolling container for pbLabel and every overlay editor; its Padding sets the label's
        /// margin in AdjustFormSize and SetViewLabel.
        /// </summary>
        private SelectablePanel pnlLabelArea;

        /// <summary>
        /// Designer layout: builds the toolbar, status bar and label area, whose children are the
        /// overlay editors, the prompt and warning panels, and pbLabel. Text, sizes and positions
        /// come from the form's resources through ApplyResources.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.tsControls = new System.Windows.Forms.ToolStrip();
            this.tsbtnAdvanced = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsddbtnStyle = new System.Windows.Forms.ToolStripDropDownButton();
            this.tslblPrintSize = new System.Windows.Forms.ToolStripLabel();
            this.tscmbPrintSizes = new System.Windows.Forms.ToolStripComboBox();
            this.tsbtnExport = new System.Windows.Forms.ToolStripButton();
            this.tscmbLanguages = new System.Windows.Forms.ToolStripComboBox();
            this.tslblLanguage = new System.Windows.Forms.ToolStripLabel();
            this.ttTips = new System.Windows.Forms.ToolTip(this.components);
            this.btnEditHazards = new System.Windows.Forms.Button();
            this.btnEditPrecaution = new System.Windows.Forms.Button();
            this.btnEditSuppliers = new System.Windows.Forms.Button();
            this.btnEditSymbols = new System.Windows.Forms.Button();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.tsslblZoom = new System.Windows.Forms.ToolStripStatusLabel();
            this.pnlLabelArea = new SelectablePanel();
            this.pnlNewMessage = new System.Windows.Forms.Panel();
            this.lblClick = new System.Windows.Forms.Label();
            this.lblNewMessage = new System.Windows.Forms.Label();
            this.pnlWarning = new System.Windows.Forms.Panel();
            this.lblWarning = new System.Windows.Forms.Label();
            this.lbInvalids = new System.Windows.Forms.ListBox();
            this.txtPrecaution = new System.Windows.Forms.TextBox();
            this.txtSupplemental = new System.Windows.Forms.TextBox();
            this.txtECNumber = new System.Windows.Forms.TextBox();
            this.lblSupplemental = new System.Windows.Forms.Label();
            this.txtFireFighting = new System.Windows.Forms.TextBox();
            this.lblUNNumber = new System.Windows.Forms.Label();
            this.txtFirstAid = new System.Windows.Forms.TextBox();
            this.btnEditSupplemental = new System.Windows.Forms.Button();
            this.txtUNNumber = new System.Windows.Forms.TextBox();
            this.txtName = new System.Windows.Forms.TextBox();
            this.lblHazardStatements = new System.Windows.Forms.Label();
            this.lblCASNumber = new System.Windows.Forms.Label();
            this.lblSignalWord = new System.Windows.Forms.Label();
            this.txtHazardStatements = new System.Windows.Forms.TextBox();
            this.lblPrecaution = new System.Windows.Forms.Label();
            this.txtCASNumber = new System.Windows.Forms.TextBox();
            this.cmbSignalWord = new System.Windows.Forms.ComboBox();
            this.lblSupplier = new System.Windows.Forms.Label();
            this.cmbSuppliers = new System.Windows.Forms.ComboBox();
            this.pbLabel = new System.Windows.Forms.PictureBox();
            this.tsControls.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.pnlLabelArea.SuspendLayout();
            this.pnlNewMessage.SuspendLayout();
            this.pnlWarning.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbLabel)).BeginInit();
            this.SuspendLayout();
            // 
            // tsControls
            // 
            resources.ApplyResources(this.tsControls, "tsControls");
            this.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tsControls.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbtnAdvanced,
            this.toolStripSeparator1,
            this.tsddbtnStyle,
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
            // tsddbtnStyle
            // 
            resources.ApplyResources(this.tsddbtnStyle, "tsddbtnStyle");
            this.tsddbtnStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsddbtnStyle.Name = "tsddbtnStyle";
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
            resources.GetString("tscmbPrintSizes.Items2")});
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
            // btnEditHazards
            // 
            resources.ApplyResources(this.btnEditHazards, "btnEditHazards");
            this.btnEditHazards.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditHazards.Name = "btnEditHazards";
            this.ttTips.SetToolTip(this.btnEditHazards, resources.GetString("btnEditHazards.ToolTip"));
            this.btnEditHazards.UseVisualStyleBackColor = false;
            this.btnEditHazards.Click += new System.EventHandler(this.btnEditHazards_Click);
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
            // btnEditSuppliers
            // 
            resources.ApplyResources(this.btnEditSuppliers, "btnEditSuppliers");
            this.btnEditSuppliers.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditSuppliers.Name = "btnEditSuppliers";
            this.ttTips.SetToolTip(this.btnEditSuppliers, resources.GetString("btnEditSuppliers.ToolTip"));
            this.btnEditSuppliers.UseVisualStyleBackColor = false;
            this.btnEditSuppliers.Click += new System.EventHandler(this.btnEditCompanies_Click);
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
            // statusStrip1
            // 
            resources.ApplyResources(this.statusStrip1, "statusStrip1");
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsslblZoom});
            this.statusStrip1.Name = "statusStrip1";
            this.ttTips.SetToolTip(this.statusStrip1, resources.GetString("statusStrip1.ToolTip"));
            // 
            // tsslblZoom
            // 
            resources.ApplyResources(this.tsslblZoom, "tsslblZoom");
            this.tsslblZoom.BackColor = System.Drawing.Color.Transparent;
            this.tsslblZoom.Name = "tsslblZoom";
            // 
            // pnlLabelArea
            // 
            resources.ApplyResources(this.pnlLabelArea, "pnlLabelArea");
            this.pnlLabelArea.Controls.Add(this.pnlNewMessage);
            this.pnlLabelArea.Controls.Add(this.pnlWarning);
            this.pnlLabelArea.Controls.Add(this.txtPrecaution);
            this.pnlLabelArea.Controls.Add(this.txtSupplemental);
            this.pnlLabelArea.Controls.Add(this.btnEditHazards);
            this.pnlLabelArea.Controls.Add(this.txtECNumber);
            this.pnlLabelArea.Controls.Add(this.lblSupplemental);
            this.pnlLabelArea.Controls.Add(this.txtFireFighting);
            this.pnlLabelArea.Controls.Add(this.lblUNNumber);
            this.pnlLabelArea.Controls.Add(this.txtFirstAid);
            this.pnlLabelArea.Controls.Add(this.btnEditSupplemental);
            this.pnlLabelArea.Controls.Add(this.txtUNNumber);
            this.pnlLabelArea.Controls.Add(this.txtName);
            this.pnlLabelArea.Controls.Add(this.btnEditPrecaution);
            this.pnlLabelArea.Controls.Add(this.lblHazardStatements);
            this.pnlLabelArea.Controls.Add(this.lblCASNumber);
            this.pnlLabelArea.Controls.Add(this.lblSignalWord);
            this.pnlLabelArea.Controls.Add(this.txtHazardStatements);
            this.pnlLabelArea.Controls.Add(this.lblPrecaution);
            this.pnlLabelArea.Controls.Add(this.txtCASNumber);
            this.pnlLabelArea.Controls.Add(this.cmbSignalWord);
            this.pnlLabelArea.Controls.Add(this.lblSupplier);
            this.pnlLabelArea.Controls.Add(this.cmbSuppliers);
            this.pnlLabelArea.Controls.Add(this.btnEditSuppliers);
            this.pnlLabelArea.Controls.Add(this.btnEditSymbols);
            this.pnlLabelArea.Controls.Add(this.pbLabel);
            this.pnlLabelArea.Name = "pnlLabelArea";
            this.pnlLabelArea.TabStop = true;
            this.ttTips.SetToolTip(this.pnlLabelArea, resources.GetString("pnlLabelArea.ToolTip"));
            // 
            // pnlNewMessage
            // 
            resources.ApplyResources(this.pnlNewMessage, "pnlNewMessage");
            this.pnlNewMessage.BackColor = System.Drawing.SystemColors.Window;
            this.pnlNewMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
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
            this.lblNewMessage.Image = global::oblavia.Ghs.Osha.Properties.Resources.NewDocumentHS;
            this.lblNewMessage.Name = "lblNewMessage";
            this.ttTips.SetToolTip(this.lblNewMessage, resources.GetString("lblNewMessage.ToolTip"));
            // 
            // pnlWarning
            // 
            resources.ApplyResources(this.pnlWarning, "pnlWarning");
            this.pnlWarning.BackColor = System.Drawing.Color.White;
            this.pnlWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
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
            // txtPrecaution
            // 
            resources.ApplyResources(this.txtPrecaution, "txtPrecaution");
            this.txtPrecaution.Name = "txtPrecaution";
            this.ttTips.SetToolTip(this.txtPrecaution, resources.GetString("txtPrecaution.ToolTip"));
            this.txtPrecaution.TextChanged += new System.EventHandler(this.txtPrecaution_TextChanged);
            // 
            // txtSupplemental
            // 
            resources.ApplyResources(this.txtSupplemental, "txtSupplemental");
            this.txtSupplemental.Name = "txtSupplemental";
            this.ttTips.SetToolTip(this.txtSupplemental, resources.GetString("txtSupplemental.ToolTip"));
            this.txtSupplemental.TextChanged += new System.EventHandler(this.txtSupplemental_TextChanged);
            // 
            // txtECNumber
            // 
            resources.ApplyResources(this.txtECNumber, "txtECNumber");
            this.txtECNumber.Name = "txtECNumber";
            this.ttTips.SetToolTip(this.txtECNumber, resources.GetString("txtECNumber.ToolTip"));
            this.txtECNumber.TextChanged += new System.EventHandler(this.txtECNumber_TextChanged);
            // 
            // lblSupplemental
            // 
            resources.ApplyResources(this.lblSupplemental, "lblSupplemental");
            this.lblSupplemental.BackColor = System.Drawing.Color.White;
            this.lblSupplemental.Name = "lblSupplemental";
            this.ttTips.SetToolTip(this.lblSupplemental, resources.GetString("lblSupplemental.ToolTip"));
            // 
            // txtFireFighting
            // 
            resources.ApplyResources(this.txtFireFighting, "txtFireFighting");
            this.txtFireFighting.Name = "txtFireFighting";
            this.ttTips.SetToolTip(this.txtFireFighting, resources.GetString("txtFireFighting.ToolTip"));
            this.txtFireFighting.TextChanged += new System.EventHandler(this.txtFireFighting_TextChanged);
            // 
            // lblUNNumber
            // 
            resources.ApplyResources(this.lblUNNumber, "lblUNNumber");
            this.lblUNNumber.BackColor = System.Drawing.Color.White;
            this.lblUNNumber.Name = "lblUNNumber";
            this.ttTips.SetToolTip(this.lblUNNumber, resources.GetString("lblUNNumber.ToolTip"));
            // 
            // txtFirstAid
            // 
            resources.ApplyResources(this.txtFirstAid, "txtFirstAid");
            this.txtFirstAid.Name = "txtFirstAid";
            this.ttTips.SetToolTip(this.txtFirstAid, resources.GetString("txtFirstAid.ToolTip"));
            this.txtFirstAid.TextChanged += new System.EventHandler(this.txtFirstAid_TextChanged);
            // 
            // btnEditSupplemental
            // 
            resources.ApplyResources(this.btnEditSupplemental, "btnEditSupplemental");
            this.btnEditSupplemental.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.btnEditSupplemental.Name = "btnEditSupplemental";
            this.ttTips.SetToolTip(this.btnEditSupplemental, resources.GetString("btnEditSupplemental.ToolTip"));
            this.btnEditSupplemental.UseVisualStyleBackColor = false;
            // 
            // txtUNNumber
            // 
            resources.ApplyResources(this.txtUNNumber, "txtUNNumber");
            this.txtUNNumber.Name = "txtUNNumber";
            this.ttTips.SetToolTip(this.txtUNNumber, resources.GetString("txtUNNumber.ToolTip"));
            this.txtUNNumber.TextChanged += new System.EventHandler(this.txtUNNumber_TextChanged);
            // 
            // txtName
            // 
            resources.ApplyResources(this.txtName, "txtName");
            this.txtName.BackColor = System.Drawing.Color.White;
            this.txtName.Name = "txtName";
            this.ttTips.SetToolTip(this.txtName, resources.GetString("txtName.ToolTip"));
            this.txtName.TextChanged += new System.EventHandler(this.txtName_TextChanged);
            // 
            // lblHazardStatements
            // 
            resources.ApplyResources(this.lblHazardStatements, "lblHazardStatements");
            this.lblHazardStatements.BackColor = System.Drawing.Color.White;
            this.lblHazardStatements.Name = "lblHazardStatements";
            this.ttTips.SetToolTip(this.lblHazardStatements, resources.GetString("lblHazardStatements.ToolTip"));
            // 
            // lblCASNumber
            // 
            resources.ApplyResources(this.lblCASNumber, "lblCASNumber");
            this.lblCASNumber.BackColor = System.Drawing.Color.White;
            this.lblCASNumber.Name = "lblCASNumber";
            this.ttTips.SetToolTip(this.lblCASNumber, resources.GetString("lblCASNumber.ToolTip"));
            // 
            // lblSignalWord
            // 
            resources.ApplyResources(this.lblSignalWord, "lblSignalWord");
            this.lblSignalWord.BackColor = System.Drawing.Color.White;
            this.lblSignalWord.Name = "lblSignalWord";
            this.ttTips.SetToolTip(this.lblSignalWord, resources.GetString("lblSignalWord.ToolTip"));
            // 
            // txtHazardStatements
            // 
            resources.ApplyResources(this.txtHazardStatements, "txtHazardStatements");
            this.txtHazardStatements.Name = "txtHazardStatements";
            this.txtHazardStatements.ReadOnly = true;
            this.ttTips.SetToolTip(this.txtHazardStatements, resources.GetString("txtHazardStatements.ToolTip"));
            this.txtHazardStatements.TextChanged += new System.EventHandler(this.txtHazardStatements_TextChanged);
            // 
            // lblPrecaution
            // 
            resources.ApplyResources(this.lblPrecaution, "lblPrecaution");
            this.lblPrecaution.BackColor = System.Drawing.Color.White;
            this.lblPrecaution.Name = "lblPrecaution";
            this.ttTips.SetToolTip(this.lblPrecaution, resources.GetString("lblPrecaution.ToolTip"));
            // 
            // txtCASNumber
            // 
            resources.ApplyResources(this.txtCASNumber, "txtCASNumber");
            this.txtCASNumber.Name = "txtCASNumber";
            this.ttTips.SetToolTip(this.txtCASNumber, resources.GetString("txtCASNumber.ToolTip"));
            this.txtCASNumber.TextChanged += new System.EventHandler(this.txtCASNumber_TextChanged);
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
            // lblSupplier
            // 
            resources.ApplyResources(this.lblSupplier, "lblSupplier");
            this.lblSupplier.BackColor = System.Drawing.Color.White;
            this.lblSupplier.Name = "lblSupplier";
            this.ttTips.SetToolTip(this.lblSupplier, resources.GetString("lblSupplier.ToolTip"));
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
            // pbLabel
            // 
            resources.ApplyResources(this.pbLabel, "pbLabel");
            this.pbLabel.Name = "pbLabel";
            this.pbLabel.TabStop = false;
            this.ttTips.SetToolTip(this.pbLabel, resources.GetString("pbLabel.ToolTip"));
            // 
            // frmMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.AppWorkspace;
            this.ControlBox = false;
            this.Controls.Add(this.pnlLabelArea);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.tsControls);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMain";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.ttTips.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmGHS_FormClosing);
            this.Shown += new System.EventHandler(this.frmMain_Shown);
            this.tsControls.ResumeLayout(false);
            this.tsControls.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.pnlLabelArea.ResumeLayout(false);
            this.pnlLabelArea.PerformLayout();
            this.pnlNewMessage.ResumeLayout(false);
            this.pnlNewMessage.PerformLayout();
            this.pnlWarning.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbLabel)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
