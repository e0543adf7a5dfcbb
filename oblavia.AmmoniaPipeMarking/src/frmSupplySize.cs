using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Drawing.Printing;
using System.CodeDom.Compiler;

namespace oblavia.AmmoniaPipeMarking
{
	/// <summary>
	/// Summary description for frmSupplySize.
	/// </summary>
	public class frmSupplySize : System.Windows.Forms.Form
	{
		public enum SignPrintMethod
		{
			Letter,
			MaxLength,
		}	
		#region Form Implementation
		
		/// <summary>
		/// Required designer variable.
		/// </summary>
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
		private System.Windows.Forms.RadioButton rbPagePerLetter;
		private System.Windows.Forms.ToolTip ttTips;
		
		/// <summary>
		/// Actually perform the OK command if the conversions work
		/// </summary>
		private void OK()
		{
			// The checks short-circuit, so when the width fails to convert, length and overlap are
			// not read again and keep their last values. Any failed conversion, including no unit
			// selected, ends up in the label-size message rather than a specific one.
			if (convertWidth() && convertLength() && convertOverlap())
			{
				// Letter mode checks only the width; length and overlap are not validated.
				if (Method == SignPrintMethod.Letter)
				{ 
					if (m_NewWidth != 0)
					{
						// Setting DialogResult closes the modal dialog; the caller reads NewWidth,
						// NewLength, NewOverlap and Method afterwards.
						this.DialogResult = DialogResult.OK;
					}
					else
					{
						MessageBox.Show(oblavia.Localizable.ZeroWidthError);
					}
				}
				else if(Method == SignPrintMethod.MaxLength)
				{
					// This check runs before the zero check, so a length and overlap of 0 both
					// give the overlap message, not the zero-size one.
					if (m_NewOverlap < m_NewLength)
					{
						if (m_NewWidth != 0 && m_NewLength != 0)
						{
							this.DialogResult = DialogResult.OK;
						}
						else
						{
							MessageBox.Show(oblavia.Localizable.ZeroWidthHeightError);
						}													
					}
					else
					{
						MessageBox.Show(oblavia.Localizable.OverlapTooLargeError);
					}

				}									
			}
			else
			{
				MessageBox.Show(oblavia.Localizable.LabelMaxExceededError);
			}	
		}
		
		private void cbUnits_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			
			if (cbUnits.SelectedIndex != -1)
			{

				lblConversion.Text = ((MeasurementUnit)cbUnits.SelectedItem).GetPointsPerInchText();

				
				// A stored value of 0 means nothing has been read yet (or the field holds zero),
				// so the text is read in the first unit of the list. Otherwise it is read in the
				// unit it was last shown in. On the first selection m_PreviousUnit is null and a
				// non-zero value is kept as it is.
				if (m_NewLength == 0)
				{
					convertLength((MeasurementUnit)cbUnits.Items[0]);
				}				
				else if (m_PreviousUnit != null)
				{
					convertLength(m_PreviousUnit);
				}
				if (m_NewWidth == 0)
				{
					convertWidth((MeasurementUnit)cbUnits.Items[0]);
				}
				else if	(m_PreviousUnit != null)
				{
					convertWidth(m_PreviousUnit);
				}								
				if (m_NewOverlap == 0)
				{
					convertOverlap((MeasurementUnit)cbUnits.Items[0]);
				}
				else if (m_PreviousUnit != null)
				{
					convertOverlap(m_PreviousUnit);
				}												
				// Writing the text boxes raises their TextChanged handlers, which parse the new
				// text again in the newly selected unit. This round trip can shift a value by
				// rounding.
				convertLengthToCurrentUnit();
				convertWidthToCurrentUnit();
				convertOverlapToCurrentUnit();
				
				// This must come last, so that the next unit change reads the text in the unit it
				// is shown in now.
				m_PreviousUnit = (MeasurementUnit) cbUnits.SelectedItem;
						
			}
			
		}
		/// <summary>
		/// Conversion from width string to width integer with specified measurement unit
		/// </summary>
		/// <param name="mUnit">Measurement unit to convert from</param>
		/// <returns>True if no exception, false otherwise</returns>
		private bool convertWidth(MeasurementUnit mUnit)
		{
			if (cbUnits.SelectedIndex != -1)
			{
				float fConverted;
				// A failed parse leaves 0, so empty or non-numeric text becomes 0, and OK()
				// rejects that as zero size. Math.Abs turns a negative entry such as "-3" into 3.
				float.TryParse(txtWidth.Text, out fConverted);
				// Example: with a PointsPerInch of 25.4, the text "50.8" gives 50.8 / 25.4 * 100 =
				// 200.
				fConverted = Math.Abs(fConverted)/mUnit.PointsPerInch * 100;	
			
				try
				{
					// Convert.ToInt32 rounds to the nearest integer, with ties going to even. It
					// throws for values outside the int range and for NaN or infinity, for example
					// when PointsPerInch is 0. Those cases are reported as false.
					m_NewWidth = System.Convert.ToInt32(fConverted);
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
		/// Conversion from length string to length integer with specified measurement unit
		/// </summary>
		/// <param name="mUnit">Measurement unit to convert from</param>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertLength(MeasurementUnit mUnit)
		{
			if (cbUnits.SelectedIndex != -1)
			{				
				float fConverted;
				float.TryParse(txtMaxLength.Text, out fConverted);
				fConverted = Math.Abs(fConverted)/mUnit.PointsPerInch * 100;	

				try
				{
					m_NewLength = System.Convert.ToInt32(fConverted);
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
		/// Conversion from width string to width integer with current measurement unit
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertWidth()
		{
			if (cbUnits.SelectedIndex != -1)
			{
				float fConverted;
				float.TryParse(txtWidth.Text, out fConverted);
				fConverted = Math.Abs(fConverted)/((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch * 100;				
				try
				{
					m_NewWidth = System.Convert.ToInt32(fConverted);
				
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
		/// Conversion from length string to length integer with current measurement unit
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertLength()
		{
			if (cbUnits.SelectedIndex != -1)
			{

				float fConverted;
				float.TryParse(txtMaxLength.Text, out fConverted);
				fConverted = Math.Abs(fConverted)/((MeasurementUnit) cbUnits.SelectedItem).PointsPerInch * 100;
				try
				{
					m_NewLength = System.Convert.ToInt32(fConverted);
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
		/// Conversion from width integer to width string with current measurement unit
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertWidthToCurrentUnit()
		{
			if (cbUnits.SelectedIndex != -1)
			{
				try
				{
					// This is the reverse of convertWidth. With a PointsPerInch of 25.4, a stored
					// 200 becomes "50.8".
					txtWidth.Text = (m_NewWidth/100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString();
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
		/// Conversion from integer length to string length
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertLengthToCurrentUnit()
		{
			if (cbUnits.SelectedIndex != -1)
			{
				try
				{
					txtMaxLength.Text = (m_NewLength/100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString();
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
		/// Conversion from overlap string to overlap integer with specified measurement unit
		/// </summary>
		/// <param name="mUnit">Measurement unit to convert from</param>
		/// <returns>True if no exception, false otherwise</returns>
		private bool convertOverlap(MeasurementUnit mUnit)
		{
			if (cbUnits.SelectedIndex != -1)
			{
				float fConverted;
				float.TryParse(txtOverlap.Text, out fConverted);
				fConverted = Math.Abs(fConverted)/mUnit.PointsPerInch * 100;	
			
				try
				{
					m_NewOverlap = System.Convert.ToInt32(fConverted);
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
		/// Conversion from overlap string to overlap integer with current measurement unit
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertOverlap()
		{
			if (cbUnits.SelectedIndex != -1)
			{
				float fConverted;
				float.TryParse(txtOverlap.Text, out fConverted);
				fConverted = Math.Abs(fConverted)/((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch * 100;				
				try
				{
					m_NewOverlap = System.Convert.ToInt32(fConverted);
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
		/// Conversion from overlap integer to overlap string with current measurement unit
		/// </summary>
		/// <returns>True if no exceptions, false otherwise</returns>
		private bool convertOverlapToCurrentUnit()
		{
			if (cbUnits.SelectedIndex != -1)
			{
				try
				{
					txtOverlap.Text = (m_NewOverlap/100f * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString();
				}
				catch 
				{
					return false;
				}
				return true;
			}
			return false;
		}
		private System.Windows.Forms.RadioButton rbPagePerLength;
		private System.Windows.Forms.TextBox txtMaxLength;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label lblOverlap;
		private System.Windows.Forms.TextBox txtOverlap;
		private System.Windows.Forms.Button btnPrintPreview;
		private System.Windows.Forms.Label lblPagePerLength;

		#endregion
		#region Properties
		public SignPrintMethod Method
		{
			get
			{
				// Only the page-per-letter button maps to Letter; every other state counts as
				// MaxLength.
				if (rbPagePerLetter.Checked == true)
				{
					return SignPrintMethod.Letter;
				}
				else
				{
					return SignPrintMethod.MaxLength;
				}
			}
			set
			{
				if (value == SignPrintMethod.Letter)
				{
					rbPagePerLetter.Checked = true;
				}
				else
				{
					rbPagePerLength.Checked = true;
				}
			}
		}
		private PrinterSettings m_PrinterSettings = new System.Drawing.Printing.PrinterSettings();
		
		/// <summary>
		/// Gets or sets the printer settings
		/// </summary>
		public PrinterSettings PrinterSettings
		{
			get
			{
				return m_PrinterSettings;
			}
			set
			{
				// The printer name is searched for among the printer-name items. If no item
				// equals it, the selection stays unchanged.
				m_PrinterSettings = value;
				if (cbPrinters.Items.IndexOf(value.PrinterName) >= 0)
				{
					cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(value.PrinterName);
				}
			}
		}
		
		private int m_NewWidth;
		/// <summary>
		/// Gets or sets the new width integer
		/// </summary>
		public int NewWidth
		{
			get
			{
				return m_NewWidth;
			}
			set
			{
				m_NewWidth = value;
				// Updating the text raises TextChanged, which converts the text back into
				// m_NewWidth in the selected unit.
				convertWidthToCurrentUnit();
			}
		}
		
		private int m_NewLength;
		/// <summary>
		/// Gets or sets the new length integer
		/// </summary>
		public int NewLength
		{
			get
			{
				return m_NewLength;
			}
			set
			{
				m_NewLength = value;
				convertLengthToCurrentUnit();
			}
		}
		
		private int m_NewOverlap;
		/// <summary>
		/// Gets or sets the new overlap integer
		/// </summary>
		public int NewOverlap
		{
			get
			{
				return m_NewOverlap;
			}
			set
			{
				m_NewOverlap = value;
				convertOverlapToCurrentUnit();
			}
		}
		
		private int m_DocHeight;
		private int m_DocWidth;
		/// <summary>
		/// The caller must set DocHeight and DocWidth to non-zero values, or print preview shows an
		/// error instead.
		/// </summary>
		public int DocHeight
		{
			get
			{
				return m_DocHeight;
			}
			set
			{
				m_DocHeight = value;
			}
		}

		public int DocWidth
		{
			get
			{
				return m_DocWidth;
			}
			set
			{
				m_DocWidth = value;
			}
		}

		private SetupPrintSignDelegate m_SetupPrintLetter;
		/// <summary>
		/// Both setup delegates must be assigned before printer properties or preview is used; they
		/// are invoked without a null check.
		/// </summary>
		public SetupPrintSignDelegate SetupPrintLetter 
		{
			get
			{
				return m_SetupPrintLetter;
			}
			set
			{
				m_SetupPrintLetter = value;
			}
		}

		private SetupPrintSignDelegate m_SetupPrintMaxLength;
		public SetupPrintSignDelegate SetupPrintMaxLength
		{
			get
			{
				return m_SetupPrintMaxLength;
			}
			set
			{
				m_SetupPrintMaxLength = value;
			}
		}

		private MeasurementUnit m_PreviousUnit;
		#endregion
		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public frmSupplySize()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			foreach (string printer in System.Drawing.Printing.PrinterSettings.InstalledPrinters)
			{
				cbPrinters.Items.Add(printer);
			}
			// IndexOf gives -1 when the preferred printer is not installed. That leaves no
			// selection, and the printer settings keep their default printer.
			cbPrinters.SelectedIndex = cbPrinters.Items.IndexOf(Properties.Settings.Default.preferredprinter); 
		}
		#endregion
		#region Form overrides
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Load event for the form
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void frmSupplySize_Load(object sender, System.EventArgs e)
		{

			cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
			// The unit must be selected before any value is converted; every conversion returns
			// false while SelectedIndex is -1.
			cbUnits.SelectedIndex = 0;

			//set default value for print method
			rbPagePerLength.Checked = true;					
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSupplySize));
			this.lblConversion = new System.Windows.Forms.Label();
			this.lblWidth = new System.Windows.Forms.Label();
			this.lblUnits = new System.Windows.Forms.Label();
			this.txtWidth = new System.Windows.Forms.TextBox();
			this.cbUnits = new System.Windows.Forms.ComboBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.cbPrinters = new System.Windows.Forms.ComboBox();
			this.lblPrinter = new System.Windows.Forms.Label();
			this.btnPrinterProperties = new System.Windows.Forms.Button();
			this.rbPagePerLetter = new System.Windows.Forms.RadioButton();
			this.rbPagePerLength = new System.Windows.Forms.RadioButton();
			this.ttTips = new System.Windows.Forms.ToolTip(this.components);
			this.txtMaxLength = new System.Windows.Forms.TextBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.lblPagePerLength = new System.Windows.Forms.Label();
			this.txtOverlap = new System.Windows.Forms.TextBox();
			this.lblOverlap = new System.Windows.Forms.Label();
			this.btnPrintPreview = new System.Windows.Forms.Button();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblConversion
			// 
			resources.ApplyResources(this.lblConversion, "lblConversion");
			this.lblConversion.Name = "lblConversion";
			this.ttTips.SetToolTip(this.lblConversion, resources.GetString("lblConversion.ToolTip"));
			// 
			// lblWidth
			// 
			resources.ApplyResources(this.lblWidth, "lblWidth");
			this.lblWidth.Name = "lblWidth";
			this.ttTips.SetToolTip(this.lblWidth, resources.GetString("lblWidth.ToolTip"));
			// 
			// lblUnits
			// 
			resources.ApplyResources(this.lblUnits, "lblUnits");
			this.lblUnits.Name = "lblUnits";
			this.ttTips.SetToolTip(this.lblUnits, resources.GetString("lblUnits.ToolTip"));
			// 
			// txtWidth
			// 
			resources.ApplyResources(this.txtWidth, "txtWidth");
			this.txtWidth.Name = "txtWidth";
			this.ttTips.SetToolTip(this.txtWidth, resources.GetString("txtWidth.ToolTip"));
			this.txtWidth.TextChanged += new System.EventHandler(this.txtWidth_TextChanged);
			// 
			// cbUnits
			// 
			resources.ApplyResources(this.cbUnits, "cbUnits");
			this.cbUnits.FormattingEnabled = true;
			this.cbUnits.Name = "cbUnits";
			this.ttTips.SetToolTip(this.cbUnits, resources.GetString("cbUnits.ToolTip"));
			this.cbUnits.SelectedIndexChanged += new System.EventHandler(this.cbUnits_SelectedIndexChanged);
			// 
			// btnOK
			// 
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.ttTips.SetToolTip(this.btnOK, resources.GetString("btnOK.ToolTip"));
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.ttTips.SetToolTip(this.btnCancel, resources.GetString("btnCancel.ToolTip"));
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// cbPrinters
			// 
			resources.ApplyResources(this.cbPrinters, "cbPrinters");
			this.cbPrinters.FormattingEnabled = true;
			this.cbPrinters.Name = "cbPrinters";
			this.ttTips.SetToolTip(this.cbPrinters, resources.GetString("cbPrinters.ToolTip"));
			this.cbPrinters.SelectedIndexChanged += new System.EventHandler(this.cbPrinters_SelectedIndexChanged);
			// 
			// lblPrinter
			// 
			resources.ApplyResources(this.lblPrinter, "lblPrinter");
			this.lblPrinter.Name = "lblPrinter";
			this.ttTips.SetToolTip(this.lblPrinter, resources.GetString("lblPrinter.ToolTip"));
			// 
			// btnPrinterProperties
			// 
			resources.ApplyResources(this.btnPrinterProperties, "btnPrinterProperties");
			this.btnPrinterProperties.Name = "btnPrinterProperties";
			this.ttTips.SetToolTip(this.btnPrinterProperties, resources.GetString("btnPrinterProperties.ToolTip"));
			this.btnPrinterProperties.UseVisualStyleBackColor = true;
			this.btnPrinterProperties.Click += new System.EventHandler(this.btnPrinterProperties_Click);
			// 
			// rbPagePerLetter
			// 
			resources.ApplyResources(this.rbPagePerLetter, "rbPagePerLetter");
			this.rbPagePerLetter.Checked = true;
			this.rbPagePerLetter.Name = "rbPagePerLetter";
			this.rbPagePerLetter.TabStop = true;
			this.ttTips.SetToolTip(this.rbPagePerLetter, resources.GetString("rbPagePerLetter.ToolTip"));
			this.rbPagePerLetter.UseVisualStyleBackColor = true;
			// 
			// rbPagePerLength
			// 
			resources.ApplyResources(this.rbPagePerLength, "rbPagePerLength");
			this.rbPagePerLength.Name = "rbPagePerLength";
			this.ttTips.SetToolTip(this.rbPagePerLength, resources.GetString("rbPagePerLength.ToolTip"));
			this.rbPagePerLength.UseVisualStyleBackColor = true;
			this.rbPagePerLength.CheckedChanged += new System.EventHandler(this.rbPagePerLength_CheckedChanged);
			// 
			// txtMaxLength
			// 
			resources.ApplyResources(this.txtMaxLength, "txtMaxLength");
			this.txtMaxLength.Name = "txtMaxLength";
			this.ttTips.SetToolTip(this.txtMaxLength, resources.GetString("txtMaxLength.ToolTip"));
			this.txtMaxLength.TextChanged += new System.EventHandler(this.txtMaxLength_TextChanged);
			// 
			// groupBox1
			// 
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Controls.Add(this.lblPagePerLength);
			this.groupBox1.Controls.Add(this.txtOverlap);
			this.groupBox1.Controls.Add(this.rbPagePerLetter);
			this.groupBox1.Controls.Add(this.lblOverlap);
			this.groupBox1.Controls.Add(this.rbPagePerLength);
			this.groupBox1.Controls.Add(this.txtMaxLength);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			this.ttTips.SetToolTip(this.groupBox1, resources.GetString("groupBox1.ToolTip"));
			// 
			// lblPagePerLength
			// 
			resources.ApplyResources(this.lblPagePerLength, "lblPagePerLength");
			this.lblPagePerLength.Name = "lblPagePerLength";
			this.ttTips.SetToolTip(this.lblPagePerLength, resources.GetString("lblPagePerLength.ToolTip"));
			// 
			// txtOverlap
			// 
			resources.ApplyResources(this.txtOverlap, "txtOverlap");
			this.txtOverlap.Name = "txtOverlap";
			this.ttTips.SetToolTip(this.txtOverlap, resources.GetString("txtOverlap.ToolTip"));
			this.txtOverlap.TextChanged += new System.EventHandler(this.txtOverlap_TextChanged);
			// 
			// lblOverlap
			// 
			resources.ApplyResources(this.lblOverlap, "lblOverlap");
			this.lblOverlap.Name = "lblOverlap";
			this.ttTips.SetToolTip(this.lblOverlap, resources.GetString("lblOverlap.ToolTip"));
			// 
			// btnPrintPreview
			// 
			resources.ApplyResources(this.btnPrintPreview, "btnPrintPreview");
			this.btnPrintPreview.Name = "btnPrintPreview";
			this.ttTips.SetToolTip(this.btnPrintPreview, resources.GetString("btnPrintPreview.ToolTip"));
			this.btnPrintPreview.UseVisualStyleBackColor = true;
			this.btnPrintPreview.Click += new System.EventHandler(this.btnPrintPreview_Click);
			// 
			// frmSupplySize
			// 
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.btnPrintPreview);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.btnPrinterProperties);
			this.Controls.Add(this.lblPrinter);
			this.Controls.Add(this.cbPrinters);
			this.Controls.Add(this.lblConversion);
			this.Controls.Add(this.lblWidth);
			this.Controls.Add(this.lblUnits);
			this.Controls.Add(this.txtWidth);
			this.Controls.Add(this.cbUnits);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmSupplySize";
			this.ShowInTaskbar = false;
			this.ttTips.SetToolTip(this, resources.GetString("$this.ToolTip"));
			this.Load += new System.EventHandler(this.frmSupplySize_Load);
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
		
		/// <summary>
		/// Inside this form, the MessageBox property hides System.Windows.Forms.MessageBox, so
		/// every MessageBox.Show call here goes through the proxy. The proxy is created on first
		/// use.
		/// </summary>
		private MessageBoxProxy m_MessageBoxProxy;
		/// <summary>
		/// Description of property MessageBox.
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
	
		#region Code for Controls
		/// <summary>
		/// Handles change of the text in txtWidth
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void txtWidth_TextChanged(object sender, System.EventArgs e)
		{
			//must have item selected
			if (cbUnits.SelectedIndex != - 1)
			{
				// This keeps m_NewWidth in step with every edit, so NewWidth is current without
				// pressing OK.
				convertWidth((MeasurementUnit) cbUnits.SelectedItem);
			}
		}

		/// <summary>
		/// Handles the event of text change in txtlength
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void txtMaxLength_TextChanged(object sender, System.EventArgs e)
		{
			//must have item selected
			if (cbUnits.SelectedIndex != - 1)
			{
				convertLength((MeasurementUnit) cbUnits.SelectedItem);
			}
		}
		/// <summary>
		/// Handles text change in txtOverlap
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void txtOverlap_TextChanged(object sender, System.EventArgs e)
		{
			//must have item selected
			if (cbUnits.SelectedIndex != - 1)
			{
				convertOverlap((MeasurementUnit) cbUnits.SelectedItem);
			}
		}

		/// <summary>
		/// Handles click of the OK btn
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			OK();
		}
		
		/// <summary>
		/// Handles change of the printer selection in cbPrinters
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cbPrinters_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			//make sure an actual printer has been selected
			if (cbPrinters.SelectedIndex >= 0)
			{

				//Update the form to reflect the currently selected printer
				this.PrinterSettings.PrinterName = cbPrinters.SelectedItem as string;
			}
		}

		/// <summary>
		/// Handles clicking of printer properties button
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPrinterProperties_Click(object sender, System.EventArgs e)
		{
			int i = 0;
			//setup the doc
			if (rbPagePerLetter.Checked)
			{
				// The document is built only to take its printer settings. Rows and cols are not
				// needed here, so both go to the same throwaway variable.
				m_PrinterSettings = m_SetupPrintLetter(NewWidth, NewLength, NewOverlap, this.PrinterSettings, out i, out i).PrinterSettings;
			}
			else
			{
				m_PrinterSettings = m_SetupPrintMaxLength(NewWidth, NewLength, NewOverlap, this.PrinterSettings, out i, out i).PrinterSettings;
			}
			//open up the printer properties
			m_PrinterSettings = cPrinterPropertiesDialog.OpenPrinterPropertiesDialog(this.Handle, this.PrinterSettings);

		}
		/// <summary>
		/// Handles check change of rbPagePerLength
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void rbPagePerLength_CheckedChanged(object sender, System.EventArgs e)
		{
			//enable and disable the length and overlap inputs
			this.txtMaxLength.Enabled = rbPagePerLength.Checked;
			this.txtOverlap.Enabled = rbPagePerLength.Checked;
			this.lblOverlap.Enabled = rbPagePerLength.Checked;
		}

		/// <summary>
		/// width, height and overlap are the stored integer sizes from the m_New fields. rows and
		/// cols tell the preview how many pages to lay out in each direction.
		/// </summary>
		public delegate PrintDocument SetupPrintSignDelegate(int width, int height, int overlap, PrinterSettings settings, out int rows, out int cols);

		/// <summary>
		/// Handles clicking of print preview
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPrintPreview_Click(object sender, System.EventArgs e)
		{
			if (DocHeight != 0 && DocWidth != 0)
			{	
				// The values are read again from the text in the current unit so the preview
				// matches what is shown. The return values are ignored, so a failed conversion
				// keeps the previous value.
				convertLength();
				convertWidth();
				convertOverlap();

				int rows = 0;
				int cols = 0;

				//setup a new preview
				frmPrintPreview preview = new frmPrintPreview();

				//show the width or length print
				if (rbPagePerLetter.Checked)
				{
					preview.Document  = m_SetupPrintLetter(NewWidth, NewLength, NewOverlap, this.PrinterSettings, out rows, out cols);
				}
				else
				{
                    // Tiling by length needs an overlap smaller than the length; Letter mode skips
                    // this check, as OK() does.
                    if (NewOverlap >= NewLength)
					{
						MessageBox.Show(oblavia.Localizable.OverlapTooLargeError);
						return;
					}
					preview.Document = m_SetupPrintMaxLength(NewWidth, NewLength, NewOverlap, this.PrinterSettings, out rows, out cols);
				}

				//refresh the preview control
				preview.PrintPreviewControl.Columns = cols;
				preview.PrintPreviewControl.Rows = rows;
				
				//show the preview
				if (preview.Document != null)
				{
					preview.ShowDialog();
				}
			}
			else 
			{
				MessageBox.Show(oblavia.Localizable.WidthHeightTooSmallError, oblavia.Localizable.PrintPreviewError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}
		}
	

		#endregion
	}
}
