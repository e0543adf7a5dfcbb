using System;
using System.ComponentModel;
using System.Drawing.Printing;
using System.Windows.Forms;
using oblavia.PipeMarking.Properties;
using oblavia;
using System.Globalization;

namespace oblavia.PipeMarking
{
    /// <summary>
    /// Represents the form that allows the specification of the custom supply size. Requests the sheet width, the label height, and overlap between labels.
    /// </summary>
    public partial class frmSupplySize : Form
    {
        /// <summary>
        /// Indicated how the sign should be printed
        /// </summary>
        public enum SignPrintMethod
        {
            /// <summary>
            /// This indicates that a sign should be printed on each supply until the information runs out
            /// </summary>
            Letter,
            /// <summary>
            /// Once the maximum length is exceeded, a new sign will be started with specified overlap
            /// </summary>
            MaxLength
        }

        /// <summary>
        /// Builds the sign document for the given sizes, in hundredths of an inch. It reports the
        /// page grid through rows and cols for the preview.
        /// </summary>
        public delegate PrintDocument SetupPrintSignDelegate(int width, int height, int overlap, PrinterSettings settings, out int rows, out int cols);

        /// <summary>
        /// The unit the text boxes were last written in, so a unit change can re-read their numbers
        /// in it. It is null until the first unit is selected.
        /// </summary>
        MeasurementUnit m_PreviousUnit;
        /// <summary>
        /// Starts on the system default printer. The printer combo changes only its PrinterName,
        /// while the properties button replaces the whole object.
        /// </summary>
        PrinterSettings m_PrinterSettings = new PrinterSettings();

        /// <summary>
        /// Represents current selected method of printing
        /// </summary>
        public SignPrintMethod Method
        {
            get
            {
                if (rbPagePerLetter.Checked)
                    return SignPrintMethod.Letter;
                return SignPrintMethod.MaxLength;
            }
            set
            {
                if (value == SignPrintMethod.Letter)
                    rbPagePerLetter.Checked = true;
                else
                    rbPagePerLength.Checked = true;
            }
        }

        /// <summary>
        /// Holder for PrinterSettings
        /// </summary>
        public PrinterSettings PrinterSettings
        {
            get
            {
                return m_PrinterSettings;
            }
            set
            {
                m_PrinterSettings = value;
                if (cbPrinters.Items.IndexOf(value.PrinterName) >= 0)
                    cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(value.PrinterName);
            }
        }

        int m_NewWidth;
        /// <summary>
        /// User-inputted sheet with (in percentage notation, eg. 100%)
        /// </summary>
        public int NewWidth
        {
            // In percentage notation
            get { return m_NewWidth; }
            // Rewrites txtWidth in the selected unit. Before Load no unit is selected, so the text
            // box is left as is until the first unit change.
            set
            {
                m_NewWidth = value;
                convertWidthToCurrentUnit();
            }
        }

        int m_NewLength;
        /// <summary>
        /// User-inputted labels height (in percentage notation, eg. 100%)
        /// </summary>
        public int NewLength
        {
            // In percentage notation
            get { return m_NewLength; }
            set
            {
                m_NewLength = value;
                convertLengthToCurrentUnit();
            }
        }

        int m_NewOverlap;
        /// <summary>
        /// User-inputted overlap between last label on page and next (in percentage notation, eg. 100%)
        /// </summary>
        public int NewOverlap
        {
            // In percentage notation
            get { return m_NewOverlap; }
            set
            {
                m_NewOverlap = value;
                convertOverlapToCurrentUnit();
            }
        }

        /// <summary>
        /// This form only tests DocHeight and DocWidth for zero: print preview is refused while
        /// either is zero.
        /// </summary>
        int m_DocHeight;
        /// <summary>
        /// Vertical limit - No supply height can exceed this (in pt)
        /// </summary>
        public int DocHeight
        {
            get { return m_DocHeight; }
            set { m_DocHeight = value; }
        }

        int m_DocWidth;
        /// <summary>
        /// Horizontal limit - No supply width can exceed this (in pt)
        /// </summary>
        public int DocWidth
        {
            get { return m_DocWidth; }
            set { m_DocWidth = value; }
        }

        /// <summary>
        /// This and SetupPrintMaxLength are called without a null check by the properties and
        /// preview buttons, so both must be assigned before those buttons are used.
        /// </summary>
        SetupPrintSignDelegate m_SetupPrintLetter;
        /// <summary>
        /// Pointer to method capable of presenting label layout based on letter type parameters
        /// </summary>
        public SetupPrintSignDelegate SetupPrintLetter
        {
            get { return m_SetupPrintLetter; }
            set { m_SetupPrintLetter = value; }
        }

        SetupPrintSignDelegate m_SetupPrintMaxLength;
        /// <summary>
        /// Pointer to method capable of presenting label layout based on max length type parameters
        /// </summary>
        public SetupPrintSignDelegate SetupPrintMaxLength
        {
            get { return m_SetupPrintMaxLength; }
            set { m_SetupPrintMaxLength = value; }
        }

        MessageBoxProxy m_MessageBoxProxy;
        /// <summary>
        /// Hides System.Windows.Forms.MessageBox inside this class, so every MessageBox.Show here
        /// goes through the proxy. The proxy is created on first use with this form as its owner.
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

        public frmSupplySize()
        {
            InitializeComponent();
            // PrinterSettings here names the type's static InstalledPrinters, not the form
            // property of the same name.
            foreach (string printer in PrinterSettings.InstalledPrinters)
                cbPrinters.Items.Add(printer);
            // Setting the index raises cbPrinters_SelectedIndexChanged, which copies the name into
            // m_PrinterSettings. A preferred printer that is not installed gives -1, so nothing is
            // selected and the default printer stays.
            cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(Settings.Default.preferredprinter);
        }

        private void frmSupplySize_Load(object sender, EventArgs e)
        {
            // Until units are bound, every conversion returns false. Selecting index 0 runs
            // cbUnits_SelectedIndexChanged, which fills the text boxes from the stored values.
            cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
            cbUnits.SelectedIndex = 0;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            OK();
        }

        /// <summary>
        /// Sets DialogResult only when every check passes, so the dialog stays open after any error
        /// message. The &amp;&amp; chain stops at the first overflow and leaves the later fields
        /// unconverted. Letter mode checks only width, while MaxLength needs the overlap to be
        /// strictly below the length. Overlap is never negative, so a zero length always fails the
        /// overlap check first; the zero message is then reached only for a zero width.
        /// </summary>
        private void OK()
        {
            // First convert all the values
            bool converted = convertWidth() && convertLength() && convertOverlap();
            // If any were not, throw an error
            if (!converted)
                MessageBox.Show(oblavia.Localizable.LabelMaxExceededError);
            // If we are in Letter Print Method
            else if (Method == SignPrintMethod.Letter)
            {
                // But also check that width isn't zero
                if (m_NewWidth == 0)
                    MessageBox.Show(oblavia.Localizable.ZeroWidthError);
                else
                    // Ok
                    DialogResult = DialogResult.OK;
            }
            // If we are in MaxLength print method
            else if (Method == SignPrintMethod.MaxLength)
            {
                // But also check that the length is greater than overlap
                if (m_NewOverlap >= m_NewLength)
                    MessageBox.Show(oblavia.Localizable.OverlapTooLargeError);
                // And that width and height are not zero
                else if (m_NewWidth == 0 || m_NewLength == 0)
                    MessageBox.Show(oblavia.Localizable.ZeroWidthHeightError);
                else
                    // Ok
                    DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Callback for when units change
        /// </summary>
        private void cbUnits_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Set ordinal text, eg. inches, points, etc
                lblConversion.Text = ((MeasurementUnit)cbUnits.SelectedItem).GetPointsPerInchText();

                // Convert
                if (m_NewLength == 0)
                    convertLength((MeasurementUnit)cbUnits.Items[0]);
                else if (m_PreviousUnit != null)
                    convertLength(m_PreviousUnit);
                // A stored zero is re-read from the text box in the first unit. A nonzero value
                // set before any unit was chosen is kept. Otherwise the box still shows numbers in
                // the previous unit, so it is re-read in that unit.
                if (m_NewWidth == 0)
                    convertWidth((MeasurementUnit)cbUnits.Items[0]);
                else if (m_PreviousUnit != null)
                    convertWidth(m_PreviousUnit);
                if (m_NewOverlap == 0)
                    convertOverlap((MeasurementUnit)cbUnits.Items[0]);
                else if (m_PreviousUnit != null)
                    convertOverlap(m_PreviousUnit);

                // Commit current values back the edit fields
                convertLengthToCurrentUnit();
                // Writing the text boxes raises their TextChanged handlers. These parse the new
                // text in the now selected unit and round the stored value again.
                convertWidthToCurrentUnit();
                convertOverlapToCurrentUnit();

                // Store previous unit so we an convert from it if the user changes selection
                m_PreviousUnit = (MeasurementUnit)cbUnits.SelectedItem;
            }
        }

        // These functions convert their values from the specified units
        // and then update the member variables holding the values in percentage notation (100 = 1 inch).

        /// <summary>
        /// Converts width value to percentage notation
        /// </summary>
        /// <param name="mUnit">Measurement unit of the source</param>
        /// <returns>True if resultant width fits in valid integer</returns>
        private bool convertWidth(MeasurementUnit mUnit)
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage points to points
                float w;
                float.TryParse(txtWidth.Text, out w);
                // The result is in hundredths of an inch, and the sign is dropped. With a
                // PointsPerInch of 25.4, "254" becomes 1000. Text that fails to parse counts as 0.
                w = Math.Abs(w) / mUnit.PointsPerInch * 100f;
                try
                {
                    // Rounds halves to even. A value outside Int32, or NaN, throws; m_NewWidth
                    // then keeps its previous value and false is returned.
                    m_NewWidth = Convert.ToInt32(w);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            // With no unit selected nothing is read, and m_NewWidth is unchanged.
            return false;
        }

        /// <summary>
        /// Converts label height to percentage notation
        /// </summary>
        /// <param name="mUnit">Measurement unit of the source</param>
        /// <returns>True if resultant heigh fits in valid integer</returns>
        private bool convertLength(MeasurementUnit mUnit)
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage points to points
                float l;
                float.TryParse(txtMaxLength.Text, out l);
                // Same conversion as width: hundredths of an inch, sign dropped, and unparseable
                // text read as 0. On overflow m_NewLength keeps its previous value.
                l = Math.Abs(l) / mUnit.PointsPerInch * 100f;
                try
                {
                    m_NewLength = Convert.ToInt32(l);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// With no unit selected SelectedItem is null, but the callee returns false before using
        /// it.
        /// </summary>
        private bool convertWidth()
        {
            return convertWidth((MeasurementUnit)cbUnits.SelectedItem);
        }

        private bool convertLength()
        {
            return convertLength((MeasurementUnit)cbUnits.SelectedItem);
        }

        // These functions convert the stored values into the currently selected unit

        /// <summary>
        /// Converts width from percentage notation to currently selected measurement unit
        /// </summary>
        /// <returns>True if operation was successful</returns>
        private bool convertWidthToCurrentUnit()
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage notation to pt, then to selected ordinal units
                try
                {
                    // This is the inverse of convertWidth: 1000 with a PointsPerInch of 25.4 shows
                    // "254". Current culture formatting matches the culture convertWidth parses in.
                    txtWidth.Text = (m_NewWidth / 100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Converts length from percentage notation to currently selected measurement unit
        /// </summary>
        /// <returns>True if operation was successful</returns>
        private bool convertLengthToCurrentUnit()
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage notation to pt, then to selected ordinal units
                try
                {
                    txtMaxLength.Text = (m_NewLength / 100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Converts overlap value to percentage notation
        /// </summary>
        /// <param name="mUnit">Measurement unit of the source</param>
        /// <returns>True if resultant width fits in valid integer</returns>
        private bool convertOverlap(MeasurementUnit mUnit)
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage points to points
                float l;
                float.TryParse(txtOverlap.Text, out l);
                // Same conversion as width. On overflow m_NewOverlap keeps its previous value.
                l = Math.Abs(l) / mUnit.PointsPerInch * 100f;
                try
                {
                    m_NewOverlap = Convert.ToInt32(l);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        private bool convertOverlap()
        {
            return convertOverlap((MeasurementUnit)cbUnits.SelectedItem);
        }

        /// <summary>
        /// Converts overlap from percentage notation to currently selected measurement unit
        /// </summary>
        /// <returns>True if operation was successful</returns>
        private bool convertOverlapToCurrentUnit()
        {
            // Make sure the selected index is a valid one. If index is -1 then nothing is selected - something is wrong
            if (cbUnits.SelectedIndex != -1)
            {
                // Convert percentage notation to pt, then to selected ordinal units
                try
                {
                    txtOverlap.Text = (m_NewOverlap / 100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Changes only the printer name. Other settings on the same object, including any chosen
        /// in the properties dialog, are kept.
        /// </summary>
        private void cbPrinters_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbPrinters.SelectedIndex >= 0)
                m_PrinterSettings.PrinterName = cbPrinters.SelectedItem as string;
        }

        /// <summary>
        /// Builds a document from the current sizes first, so the properties dialog receives the
        /// settings that document returns. The dialog's result then replaces m_PrinterSettings. The
        /// rows and cols are not used here.
        /// </summary>
        private void btnPrinterProperties_Click(object sender, EventArgs e)
        {
            int rows = 0, cols = 0;
            if (rbPagePerLetter.Checked)
                m_PrinterSettings = m_SetupPrintLetter(NewWidth, NewLength, NewOverlap, m_PrinterSettings, out rows, out cols).PrinterSettings;
            else
                m_PrinterSettings = m_SetupPrintMaxLength(NewWidth, NewLength, NewOverlap, m_PrinterSettings, out rows, out cols).PrinterSettings;
            m_PrinterSettings = cPrinterPropertiesDialog.OpenPrinterPropertiesDialog(this.Handle, m_PrinterSettings);
        }

        /// <summary>
        /// In Letter mode length and overlap are disabled, and OK checks them only in MaxLength
        /// mode.
        /// </summary>
        private void rbPagePerLength_CheckedChanged(object sender, EventArgs e)
        {
            txtMaxLength.Enabled = rbPagePerLength.Checked;
            txtOverlap.Enabled = rbPagePerLength.Checked;
            lblOverlap.Enabled = rbPagePerLength.Checked;
        }

        /// <summary>
        /// Keeps m_NewWidth in step with each edit. A failed conversion keeps the last good value
        /// and is reported only by OK.
        /// </summary>
        private void txtWidth_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
                convertWidth((MeasurementUnit)cbUnits.SelectedItem);
        }

        private void txtMaxLength_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
                convertLength((MeasurementUnit)cbUnits.SelectedItem);
        }

        private void txtOverlap_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
                convertOverlap((MeasurementUnit)cbUnits.SelectedItem);
        }

        /// <summary>
        /// Fresh values are converted first, but their results are ignored, so an entry that
        /// overflows is previewed with its last stored value. Zero width is not checked here; only
        /// the overlap rule is, and only in MaxLength mode.
        /// </summary>
        private void btnPrintPreview_Click(object sender, EventArgs e)
        {
            if (m_DocHeight != 0 && m_DocWidth != 0)
            {
                convertLength();
                convertWidth();
                convertOverlap();

                int rows=0, cols=0;
                // create a print preview dialog
                frmPrintPreview ppdlg = new frmPrintPreview();
                // create a new sign
                if (rbPagePerLetter.Checked)
                    ppdlg.Document = m_SetupPrintLetter(NewWidth, NewLength, NewOverlap, m_PrinterSettings, out rows, out cols);
                else
                {
                    // Same rule as OK: the overlap must be strictly less than the maximum length.
                    if (m_NewOverlap >= m_NewLength)
                    {
                        MessageBox.Show(oblavia.Localizable.OverlapTooLargeError);
                        return;
                    }
                    ppdlg.Document = m_SetupPrintMaxLength(NewWidth, NewLength, NewOverlap, m_PrinterSettings, out rows, out cols);
                }

                // Lays the preview out as the page grid the delegate reported.
                ppdlg.PrintPreviewControl.Columns = cols;
                ppdlg.PrintPreviewControl.Rows = rows;
                // show the form
                if (ppdlg.Document != null)
                {
                    // The preview's print controller stays on the module's document under Mono,
                    // so the one that prints is put back.
                    PrintController printController = ppdlg.Document.PrintController;
                    ppdlg.ShowDialog();
                    ppdlg.Document.PrintController = printController;
                }
            }
            else
                MessageBox.Show(oblavia.Localizable.WidthHeightTooSmallError, oblavia.Localizable.PrintPreviewError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
    }
}
