/*
 * Runs a modal dialog that collects a sign width, a maximum length and an overlap in a chosen
 * measurement unit, together with a printer and one of two layout modes, and checks them before
 * closing with OK. The three values live in integer fields on a scale of the entered number
 * divided by the unit's PointsPerInch, times 100. They are mirrored in the text boxes in both
 * directions: each edit reparses its box into the field through TextChanged, and a change of unit
 * rewrites every box from its field. Print preview and printer properties both call the
 * caller-supplied delegate for the checked mode. Each call passes the stored values and the form's
 * shared PrinterSettings instance.
 */
using System;
using System.Drawing.Printing;
using System.Globalization;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Data;


using System.Text;


namespace oblavia
{
    public class frmArrowWrapSign : System.Windows.Forms.Form
    {
		/// <summary>
		/// Layout mode chosen by the radio buttons: Letter pairs with rbPagePerArrow and MaxLength
		/// with rbPagePerLength.
		/// </summary>
		public enum SignPrintMethod : int
		{
			Letter		= 0x0,
			MaxLength	= 0x01
		}
		/// <summary>
		/// Backed by the radio buttons rather than a field; the setter checks rbPagePerLength for
		/// any value other than Letter, so an undefined enum value behaves as MaxLength.
		/// </summary>
		public SignPrintMethod Method { 
			get	{
				if (rbPagePerArrow.Checked)	{
					return SignPrintMethod.Letter;
				}
				else	{
					return SignPrintMethod.MaxLength;
				}
			}
			set {
				if (value == SignPrintMethod.Letter)	{
					rbPagePerArrow.Checked = true;
				}
				else {
					rbPagePerLength.Checked = true;
				}
			}
		}
		
		

        /// <summary>
        /// Unit the text boxes were last written in; it is null until the first unit selection, so
        /// the reparse with the previous unit is skipped that first time.
        /// </summary>
        private MeasurementUnit m_PreviousUnit;
        /// <summary>
        /// Width, length and overlap on the shared scale, rounded to int; with PointsPerInch 72,
        /// typing 2 gives 2/72*100 = 2.78, stored as 3.
        /// </summary>
        private int m_NewWidth;
        private int m_NewLength;
        private int m_NewOverlap;
        /// <summary>
        /// Only tested for nonzero before print preview; the form never sets them, so the caller
        /// must set both or preview shows WidthHeightTooSmallError.
        /// </summary>
        private int m_DocHeight;
        private int m_DocWidth;

        /// <summary>
        /// Starts with the default printer's settings; the printer combo renames this instance and
        /// the properties dialog replaces it.
        /// </summary>
        PrinterSettings m_PrinterSettings = new PrinterSettings();  // printer settings

        public PrinterSettings PrinterSettings
        {
            get
            {
                return m_PrinterSettings;
            }
            // Does not adopt the passed object: it only selects the matching name in the combo,
            // whose SelectedIndexChanged copies that name into m_PrinterSettings. A null value or
            // a name missing from the list is ignored.
            set
            {
                if (value != null && cbPrinters.Items.IndexOf(value.PrinterName) >= 0)
                {
                    cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(value.PrinterName);
                }
            }
        }

        public int NewWidth
        {
            get { return m_NewWidth; }
            // Stores the value, then rewrites the text box in the selected unit. Before Load binds
            // the units the write-back is skipped, and the first unit selection shows the value
            // instead. The write fires TextChanged, which reparses the text, so 3 at PointsPerInch
            // 72 shows 2.16 and reparses as 2.16/72*100 = 3.
            set
            {
                m_NewWidth = value;
                convertWidthToCurrentUnit();
            }
        }

        public int NewLength
        {
            get { return m_NewLength; }
            set
            {
                m_NewLength = value;
                convertLengthToCurrentUnit();
            }
        }

        public int NewOverlap
        {
            get { return m_NewOverlap; }
            set
            {
                m_NewOverlap = value;
                convertOverlapToCurrentUnit();
            }
        }

        public int DocHeight
        {
            get { return m_DocHeight; }
            set { m_DocHeight = value; }
        }

        public int DocWidth
        {
            get { return m_DocWidth; }
            set { m_DocWidth = value; }
        }

        public frmArrowWrapSign()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

            // After listing installed printers, the default printer's name is selected; if it is
            // not in the list, IndexOf gives -1 and the combo has no selection.
            foreach (string sPrinter in PrinterSettings.InstalledPrinters)
            {
                cbPrinters.Items.Add(sPrinter);
            }

            cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(m_PrinterSettings.PrinterName);
		}


        #region delegate SetupPrintSignDelegate
        /// <summary>
        /// Builds the document for one layout mode from width, height and overlap on the stored
        /// scale and reports the page grid through rows and cols, which print preview uses to lay
        /// out its pages.
        /// </summary>
        public delegate PrintDocument SetupPrintSignDelegate(int width, int height, int overlap,
                            PrinterSettings settings, out int rows, out int cols);
        /// <summary>
        /// Supplied by the caller and invoked directly by Print Preview and Printer Properties, so
        /// both must be assigned before either button is used.
        /// </summary>
        SetupPrintSignDelegate m_SetupPrintLetter;
        SetupPrintSignDelegate m_SetupPrintMaxLength;
        public SetupPrintSignDelegate SetupPrintLetter
        {
            get { return m_SetupPrintLetter; }
            set { m_SetupPrintLetter = value; }
        }

        public SetupPrintSignDelegate SetupPrintMaxLength
        {
            get { return m_SetupPrintMaxLength; }
            set { m_SetupPrintMaxLength = value; }
        }
        #endregion

        private void frmSupplySize_Load(object sender, System.EventArgs e)
        {
            // Binding the units and selecting index 0 runs cbUnits_SelectedIndexChanged, the first
            // point where the text boxes show values preset through the properties.
            cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
            cbUnits.SelectedIndex = 0;
        }

        private void btnOK_Click(object sender, System.EventArgs e)
        {
            OK();
        }

        private void OK()
        {
			// All three values are reparsed from the text with the selected unit. && stops at the
			// first false, which comes when Convert.ToInt32 throws, and one error message covers
			// all three.
			if (convertWidth() && convertLength() && convertOverlap()) {
				// Letter mode needs only a nonzero width, and length and overlap go unchecked.
				// Setting DialogResult closes the modal dialog, while each message-box branch
				// leaves it open.
				if (Method == SignPrintMethod.Letter)	{
					// Width
					if (NewWidth != 0) {										
						DialogResult = DialogResult.OK;
					}
					else {
						MessageBox.Show(Localizable.ZeroWidthError);
					}
				}
				else if (Method == SignPrintMethod.MaxLength)	{
					// overlap cannot equal or exceed length
					if (NewOverlap >= NewLength)	{
						// Overlap must be strictly below length, so length 500 with overlap 500 is
						// rejected. This test comes before the zero test, so zero length with zero
						// overlap reports this error.
						MessageBox.Show(Localizable.OverlapTooLargeError);
					}
					else {
						if (NewWidth != 0 && NewLength != 0)	{
							DialogResult = DialogResult.OK;
						}
						else {						
							MessageBox.Show(Localizable.ZeroWidthHeightError);
						}
					}
				}
			}
			else {
				MessageBox.Show(Localizable.LabelMaxExceededError);
			}			
        }

        private void cbUnits_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // The boxes still hold numbers in the previous unit, so each field is rebuilt from its
            // text with that unit and then written back in the new one. Text "216" at 72 becomes
            // 300, shown as 76.2 at 25.4. A zero field is reparsed with the first listed unit
            // instead. m_PreviousUnit must be updated last.
            if (cbUnits.SelectedIndex != -1)
            {
                lblConversion.Text = (cbUnits.SelectedItem as MeasurementUnit).GetPointsPerInchText();

                if (m_NewLength == 0)
                {
                    convertLength(cbUnits.Items[0] as MeasurementUnit);
                }
                else if (m_PreviousUnit != null)
                {
                    convertLength(m_PreviousUnit);
                }

                if (m_NewWidth == 0)
                {
                    convertWidth(cbUnits.Items[0] as MeasurementUnit);
                }
                else if (m_PreviousUnit != null)
                {
                    convertWidth(m_PreviousUnit);
                }

                if (m_NewOverlap == 0)
                {
                    convertOverlap(cbUnits.Items[0] as MeasurementUnit);
                }
                else if (m_PreviousUnit != null)
                {
                    convertOverlap(m_PreviousUnit);
                }

                convertLengthToCurrentUnit();
                convertWidthToCurrentUnit();
                convertOverlapToCurrentUnit();

                m_PreviousUnit = cbUnits.SelectedItem as MeasurementUnit;
            }
        }

        /// <summary>
        /// Parses txtWidth with the given unit in the current culture, matching the culture used
        /// for the write-back. Unparsable text yields 0 through TryParse, and Abs turns "-2" into
        /// the same value as "2". Returns false only with no unit selected or when Convert.ToInt32
        /// throws on a value beyond int range, infinity or NaN.
        /// </summary>
        private bool convertWidth(MeasurementUnit mUnit)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                float currentWidth = 0;
                float.TryParse(txtWidth.Text, out currentWidth );

                currentWidth = System.Math.Abs(currentWidth) / mUnit.PointsPerInch * 100;

                try
                {
                    // Rounds to nearest with ties to even, so 2.5 becomes 2 and 3.5 becomes 4.
                    m_NewWidth = System.Convert.ToInt32(currentWidth);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool convertLength(MeasurementUnit mUnit)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                float currentLength = 0;
                float.TryParse(txtMaxLength.Text, out currentLength);

                currentLength = System.Math.Abs(currentLength) / mUnit.PointsPerInch * 100;

                try
                {
                    m_NewLength = System.Convert.ToInt32(currentLength);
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
        /// Same steps as the overload taking a unit, but always with the unit selected in cbUnits;
        /// OK and print preview use this form so the fields match the screen.
        /// </summary>
        private bool convertWidth()
        {
            if (cbUnits.SelectedIndex != -1)
            {
                float currentWidth = 0;
                float.TryParse(txtWidth.Text, out currentWidth);

                currentWidth = System.Math.Abs(currentWidth) / ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch * 100;

                try
                {
                    m_NewWidth  = System.Convert.ToInt32(currentWidth );
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool convertLength()
        {
            if (cbUnits.SelectedIndex != -1)
            {
                float currentLength = 0;
                float.TryParse(txtMaxLength.Text, out currentLength);

                currentLength = System.Math.Abs(currentLength) / ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch * 100;

                try
                {
                    m_NewLength = System.Convert.ToInt32(currentLength);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool convertWidthToCurrentUnit()
        {
            if (cbUnits.SelectedIndex != -1)
            {
                try
                {
                    // Inverse of the parse: field / 100 * PointsPerInch. Assigning Text fires
                    // txtWidth_TextChanged, which reparses the text into m_NewWidth.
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

        private bool convertLengthToCurrentUnit()
        {
            if (cbUnits.SelectedIndex != -1)
            {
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
        /// Overlap counterpart of convertWidth(MeasurementUnit), writing m_NewOverlap from
        /// txtOverlap.
        /// </summary>
        private bool convertOverlap(MeasurementUnit mUnit)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                float currentOverlap = 0;
                float.TryParse(txtOverlap.Text, out currentOverlap);

                currentOverlap = System.Math.Abs(currentOverlap) / mUnit.PointsPerInch * 100;

                try
                {
                    m_NewOverlap = System.Convert.ToInt32(currentOverlap);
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
            if (cbUnits.SelectedIndex != -1)
            {
                float currentOverlap = 0;
                float.TryParse(txtOverlap.Text, out currentOverlap);

                currentOverlap = System.Math.Abs(currentOverlap) / ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch * 100;

                try
                {
                    m_NewOverlap = System.Convert.ToInt32(currentOverlap);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool convertOverlapToCurrentUnit()
        {
            if (cbUnits.SelectedIndex != -1)
            {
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


        private void cbPrinters_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // index -1 is when there is no selected index
            if (cbPrinters.SelectedIndex < 0)
            {
                return;	// no selected item - don't do anything
            }
            else
            {
                // Only the name changes on the shared settings object; its other settings are
                // kept.
                m_PrinterSettings.PrinterName = cbPrinters.SelectedItem as string;
            }
        }

        private void btnPrinterProperties_Click(object sender, System.EventArgs e)
        {
            int ignore = 0;
            // before calling properties must invoke underlying print preview methods
            // to ensure that the settings passed in are valid for the selected printer
            if (rbPagePerArrow.Checked)
            {
                // The delegate's document supplies the settings handed to the properties dialog,
                // whose result then replaces m_PrinterSettings. NewLength is passed as the height,
                // and rows and cols both land in ignore and are discarded.
                m_PrinterSettings = this.SetupPrintLetter.Invoke(NewWidth, NewLength, NewOverlap, m_PrinterSettings,
                                                    out ignore, out ignore).PrinterSettings;
            }
            else
            {
                m_PrinterSettings = this.SetupPrintMaxLength.Invoke(NewWidth, NewLength, NewOverlap, m_PrinterSettings,
                                                    out ignore, out ignore).PrinterSettings;
            }
            m_PrinterSettings = cPrinterPropertiesDialog.OpenPrinterPropertiesDialog(this.Handle, m_PrinterSettings);
        }

        private void rbPagePerLength_CheckedChanged(object sender, System.EventArgs e)
        {
            // Length and overlap apply only in MaxLength mode, so their boxes and the overlap
            // label follow this radio button.
            txtMaxLength.Enabled = rbPagePerLength.Checked;
            txtOverlap.Enabled = rbPagePerLength.Checked;
            this.lblOverlap.Enabled = rbPagePerLength.Checked;
        }

        private void txtWidth_TextChanged(object sender, System.EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                // Keeps m_NewWidth current on every edit, so Printer Properties, which reads
                // NewWidth without reparsing, sees the typed value.
                convertWidth(cbUnits.SelectedItem as MeasurementUnit);
            }
        }

        private void txtMaxLength_TextChanged(object sender, System.EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                convertLength(cbUnits.SelectedItem as MeasurementUnit);
            }
        }

        private void txtOverlap_TextChanged(object sender, System.EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                convertOverlap(cbUnits.SelectedItem as MeasurementUnit);
            }
        }

        private void btnPrintPreview_Click(object sender, System.EventArgs e)
        {
            if (m_DocHeight != 0  && m_DocWidth != 0)
            {
                // A conversion that returns false leaves that field's previous value in place,
                // since the return values are not checked here.
                convertLength();
                convertWidth();
                convertOverlap();

                int ignore = 0;
                int ignore2 = 0;

                PrintPreviewDialog printPreview = new PrintPreviewDialog();

                if (rbPagePerArrow.Checked)
                {
                    printPreview.Document =
                        SetupPrintLetter(NewWidth, NewLength, NewOverlap,
                        m_PrinterSettings, out ignore, out ignore2);
                }
                else
                {
                    // Same overlap rule as OK; when it fails, the preview is not built.
                    if (m_NewOverlap < m_NewLength) {
                        printPreview.Document =
                            SetupPrintMaxLength(NewWidth, NewLength, NewOverlap,
                            m_PrinterSettings, out ignore, out ignore2);
                    }
                    else {
                        MessageBox.Show(Localizable.OverlapTooLargeError);
                        return;
                    }
                }

                // Despite their names, ignore2 holds the delegate's cols and ignore its rows, and
                // together they set the preview's page grid.
                printPreview.PrintPreviewControl.Columns = ignore2;
                printPreview.PrintPreviewControl.Rows = ignore;

                // No dialog appears when the delegate returned no document.
                if (printPreview.Document != null) printPreview.ShowDialog();
            }
            else 
            {
                MessageBox.Show(Localizable.WidthHeightTooSmallError, Localizable.PrintPreviewError,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        protected MessageBoxProxy MessageBox
        {
            get
            {
                // Inside this form the name MessageBox resolves to this property rather than the
                // Windows Forms class. Every MessageBox.Show call here therefore goes through one
                // proxy, built on first use with this form.
                if (m_MessageBoxProxy == null)
                {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }

        MessageBoxProxy m_MessageBoxProxy; 

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components holds the tooltip, which is disposed before the base form disposes its
			// controls.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Label lblConversion;
		private System.Windows.Forms.Label lblWidth;
		private System.Windows.Forms.Label lblUnits;
		private System.Windows.Forms.TextBox txtWidth;
		private System.Windows.Forms.ComboBox cbUnits;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.ComboBox cbPrinters;
		private System.Windows.Forms.Label lblPrinter;
		private System.Windows.Forms.Button btnPrinterProperties;
		/// <summary>
		/// Checked by default, so the dialog opens in Letter mode unless the caller sets Method.
		/// </summary>
		private System.Windows.Forms.RadioButton rbPagePerArrow;
		private System.Windows.Forms.ToolTip ttTips;
		private System.Windows.Forms.RadioButton rbPagePerLength;
		private System.Windows.Forms.TextBox txtMaxLength;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label lblOverlap;
		private System.Windows.Forms.TextBox txtOverlap;
		private System.Windows.Forms.Button btnPrintPreview;

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container ();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager (typeof(frmArrowWrapSign));
			this.lblConversion = new System.Windows.Forms.Label ();
			this.lblWidth = new System.Windows.Forms.Label ();
			this.lblUnits = new System.Windows.Forms.Label ();
			this.txtWidth = new System.Windows.Forms.TextBox ();
			this.cbUnits = new System.Windows.Forms.ComboBox ();
			this.btnOK = new System.Windows.Forms.Button ();
			this.btnCancel = new System.Windows.Forms.Button ();
			this.cbPrinters = new System.Windows.Forms.ComboBox ();
			this.lblPrinter = new System.Windows.Forms.Label ();
			this.btnPrinterProperties = new System.Windows.Forms.Button ();
			this.rbPagePerArrow = new System.Windows.Forms.RadioButton ();
			this.ttTips = new System.Windows.Forms.ToolTip (this.components);
			this.rbPagePerLength = new System.Windows.Forms.RadioButton ();
			this.txtMaxLength = new System.Windows.Forms.TextBox ();
			this.groupBox1 = new System.Windows.Forms.GroupBox ();
			this.txtOverlap = new System.Windows.Forms.TextBox ();
			this.lblOverlap = new System.Windows.Forms.Label ();
			this.btnPrintPreview = new System.Windows.Forms.Button ();
			this.groupBox1.SuspendLayout ();
			this.SuspendLayout ();
			// 
			// lblConversion
			// 
			resources.ApplyResources (this.lblConversion, "lblConversion");
			this.lblConversion.Name = "lblConversion";
			this.ttTips.SetToolTip (this.lblConversion, resources.GetString ("lblConversion.ToolTip"));
			// 
			// lblWidth
			// 
			resources.ApplyResources (this.lblWidth, "lblWidth");
			this.lblWidth.Name = "lblWidth";
			this.ttTips.SetToolTip (this.lblWidth, resources.GetString ("lblWidth.ToolTip"));
			// 
			// lblUnits
			// 
			resources.ApplyResources (this.lblUnits, "lblUnits");
			this.lblUnits.Name = "lblUnits";
			this.ttTips.SetToolTip (this.lblUnits, resources.GetString ("lblUnits.ToolTip"));
			// 
			// txtWidth
			// 
			resources.ApplyResources (this.txtWidth, "txtWidth");
			this.txtWidth.Name = "txtWidth";
			this.ttTips.SetToolTip (this.txtWidth, resources.GetString ("txtWidth.ToolTip"));
			this.txtWidth.TextChanged += new System.EventHandler (this.txtWidth_TextChanged);
			// 
			// cbUnits
			// 
			resources.ApplyResources (this.cbUnits, "cbUnits");
			this.cbUnits.FormattingEnabled = true;
			this.cbUnits.Name = "cbUnits";
			this.ttTips.SetToolTip (this.cbUnits, resources.GetString ("cbUnits.ToolTip"));
			this.cbUnits.SelectedIndexChanged += new System.EventHandler (this.cbUnits_SelectedIndexChanged);
			// 
			// btnOK
			// 
			resources.ApplyResources (this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.ttTips.SetToolTip (this.btnOK, resources.GetString ("btnOK.ToolTip"));
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler (this.btnOK_Click);
			// 
			// btnCancel
			// 
			resources.ApplyResources (this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.ttTips.SetToolTip (this.btnCancel, resources.GetString ("btnCancel.ToolTip"));
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// cbPrinters
			// 
			resources.ApplyResources (this.cbPrinters, "cbPrinters");
			this.cbPrinters.FormattingEnabled = true;
			this.cbPrinters.Name = "cbPrinters";
			this.ttTips.SetToolTip (this.cbPrinters, resources.GetString ("cbPrinters.ToolTip"));
			this.cbPrinters.SelectedIndexChanged += new System.EventHandler (this.cbPrinters_SelectedIndexChanged);
			// 
			// lblPrinter
			// 
			resources.ApplyResources (this.lblPrinter, "lblPrinter");
			this.lblPrinter.Name = "lblPrinter";
			this.ttTips.SetToolTip (this.lblPrinter, resources.GetString ("lblPrinter.ToolTip"));
			// 
			// btnPrinterProperties
			// 
			resources.ApplyResources (this.btnPrinterProperties, "btnPrinterProperties");
			this.btnPrinterProperties.Name = "btnPrinterProperties";
			this.ttTips.SetToolTip (this.btnPrinterProperties, resources.GetString ("btnPrinterProperties.ToolTip"));
			this.btnPrinterProperties.UseVisualStyleBackColor = true;
			this.btnPrinterProperties.Click += new System.EventHandler (this.btnPrinterProperties_Click);
			// 
			// rbPagePerArrow
			// 
			resources.ApplyResources (this.rbPagePerArrow, "rbPagePerArrow");
			this.rbPagePerArrow.Checked = true;
			this.rbPagePerArrow.Name = "rbPagePerArrow";
			this.rbPagePerArrow.TabStop = true;
			this.ttTips.SetToolTip (this.rbPagePerArrow, resources.GetString ("rbPagePerArrow.ToolTip"));
			this.rbPagePerArrow.UseVisualStyleBackColor = true;
			// 
			// rbPagePerLength
			// 
			resources.ApplyResources (this.rbPagePerLength, "rbPagePerLength");
			this.rbPagePerLength.Name = "rbPagePerLength";
			this.ttTips.SetToolTip (this.rbPagePerLength, resources.GetString ("rbPagePerLength.ToolTip"));
			this.rbPagePerLength.UseVisualStyleBackColor = true;
			this.rbPagePerLength.CheckedChanged += new System.EventHandler (this.rbPagePerLength_CheckedChanged);
			// 
			// txtMaxLength
			// 
			resources.ApplyResources (this.txtMaxLength, "txtMaxLength");
			this.txtMaxLength.Name = "txtMaxLength";
			this.ttTips.SetToolTip (this.txtMaxLength, resources.GetString ("txtMaxLength.ToolTip"));
			this.txtMaxLength.TextChanged += new System.EventHandler (this.txtMaxLength_TextChanged);
			// 
			// groupBox1
			// 
			resources.ApplyResources (this.groupBox1, "groupBox1");
			this.groupBox1.Controls.Add (this.txtOverlap);
			this.groupBox1.Controls.Add (this.rbPagePerArrow);
			this.groupBox1.Controls.Add (this.lblOverlap);
			this.groupBox1.Controls.Add (this.rbPagePerLength);
			this.groupBox1.Controls.Add (this.txtMaxLength);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			this.ttTips.SetToolTip (this.groupBox1, resources.GetString ("groupBox1.ToolTip"));
			// 
			// txtOverlap
			// 
			resources.ApplyResources (this.txtOverlap, "txtOverlap");
			this.txtOverlap.Name = "txtOverlap";
			this.ttTips.SetToolTip (this.txtOverlap, resources.GetString ("txtOverlap.ToolTip"));
			this.txtOverlap.TextChanged += new System.EventHandler (this.txtOverlap_TextChanged);
			// 
			// lblOverlap
			// 
			resources.ApplyResources (this.lblOverlap, "lblOverlap");
			this.lblOverlap.Name = "lblOverlap";
			this.ttTips.SetToolTip (this.lblOverlap, resources.GetString ("lblOverlap.ToolTip"));
			// 
			// btnPrintPreview
			// 
			resources.ApplyResources (this.btnPrintPreview, "btnPrintPreview");
			this.btnPrintPreview.Name = "btnPrintPreview";
			this.ttTips.SetToolTip (this.btnPrintPreview, resources.GetString ("btnPrintPreview.ToolTip"));
			this.btnPrintPreview.UseVisualStyleBackColor = true;
			this.btnPrintPreview.Click += new System.EventHandler (this.btnPrintPreview_Click);
			// 
			// frmArrowWrapSign
			// 
			resources.ApplyResources (this, "$this");
			this.AcceptButton = this.btnOK;
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add (this.btnPrintPreview);
			this.Controls.Add (this.groupBox1);
			this.Controls.Add (this.btnPrinterProperties);
			this.Controls.Add (this.lblPrinter);
			this.Controls.Add (this.cbPrinters);
			this.Controls.Add (this.lblConversion);
			this.Controls.Add (this.lblWidth);
			this.Controls.Add (this.lblUnits);
			this.Controls.Add (this.txtWidth);
			this.Controls.Add (this.cbUnits);
			this.Controls.Add (this.btnOK);
			this.Controls.Add (this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmArrowWrapSign";
			this.ShowInTaskbar = false;
			this.ttTips.SetToolTip (this, resources.GetString ("$this.ToolTip"));
			this.Load += new System.EventHandler (this.frmSupplySize_Load);
			this.groupBox1.ResumeLayout (false);
			this.groupBox1.PerformLayout ();
			this.ResumeLayout (false);
			this.PerformLayout ();
		}
		#endregion

    }
}
