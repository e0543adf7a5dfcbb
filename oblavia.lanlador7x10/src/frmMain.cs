/*
 * Edits and prints a fixed-size 1050 x 680 label, and keeps the module's settings in
 * Settings.Default. MainControl.Load runs a one-time settings upgrade, then builds the controller
 * and hands it to the form, whose constructor restores the printer, guide line and border choices.
 * Printing goes through pDoc_PrintPage, which saves a newly chosen printer, rotates portrait
 * pages, applies the calibration offset and calls DrawLabel, which scales screen coordinates up to
 * label units. Most setters save at once, through SaveMono on Mono and Save otherwise, while
 * border and upgrade changes use SaveXPlat. The size 1050 x 680 is repeated in the constructor,
 * getLabel, fillLabelData and DieSize and must stay in step.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using oblavia.lanlador7x10.Properties;


namespace oblavia.lanlador7x10
{
	/// <summary>
	/// Summary description for frmMain.
	/// </summary>
	public class frmMain : frmLanlador
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

        /// <summary>
        /// The controller must be fully built before it is passed here, since its projects,
        /// languages, module name and offsets are read at once.
        /// </summary>
        public frmMain(MainControl mc)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            pbSymbol.Image = new oblavia.SvgImage(oblavia.Properties.Resources.Danger_white_svg);

            // mc is stored before the helpers below run, because they and later print handlers
            // read it.
            this.mc = mc;
            addPPECheckBoxes();
            setProjectNames(mc.Projects);
            setLanguages(mc.Languages);

            // Selects the printer saved by pDoc_PrintPage after an earlier print.
            MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Settings.Default.preferredprinter);
			currentLabel = new lanlador(1050, 680, true);
            newLabel = new lanlador(1050, 680, true);

            // On Mono the page's Landscape flag is not copied from the label, so pDoc_PrintPage
            // takes its portrait branch according to what the page settings report.
            if (!MonoSupport.IsRunningOnMono)
            {
                pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
            }

            // PaperSize takes width then height in hundredths of an inch, so passing Height first
            // gives a portrait sheet 6.80 wide and 10.50 tall.
            pDoc.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize(mc.ModuleName, currentLabel.Height, currentLabel.Width);

            pDoc.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pDoc_PrintPage);
            // The handler is attached before Checked is set, so restoring true fires it and shows
            // the guide lines. Restoring false fires nothing, which matches the designer's hidden
            // lines.
            gridToolStripMenuItem.CheckedChanged += new EventHandler(gridToolStripMenuItem_CheckedChanged);
            gridToolStripMenuItem.Checked = Settings.Default.blackbarson;

            borderToolStripMenuItem.CheckedChanged += new EventHandler(borderToolStripMenuItem_Click);
            borderToolStripMenuItem.Checked = Settings.Default.BordersVisible;

            // This is called directly because restoring an unchanged Checked value raises no
            // event, and the border labels would then keep their designer visibility.
            setBordersVisibility();        
        }

		/// <summary>
		/// The print handler is attached again after the base setup, so pages from the document
		/// prepared here are drawn through this form's DrawLabel.
		/// </summary>
		protected override void SetupPrintDocument(string printerName, lanlador lbl)
		{
			base.SetupPrintDocument(printerName, lbl);
			pDoc.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(pDoc_PrintPage);
		}

		/// <summary>
		/// Shows or hides the three guide lines together and saves the choice so the constructor
		/// restores it on the next start.
		/// </summary>
		private void gridToolStripMenuItem_CheckedChanged(object sender, System.EventArgs e)
		{
			lsBottom.Visible = lsTop.Visible = lsMiddle.Visible = gridToolStripMenuItem.Checked;
			Settings.Default.blackbarson = gridToolStripMenuItem.Checked;
            if (MonoSupport.IsRunningOnMono)
            {
                Settings.Default.SaveMono();
            }
            else
            {
                Settings.Default.Save();
            }
		}

		/// <summary>
		/// Wired to CheckedChanged in the constructor, so it runs whenever the border item's check
		/// state changes.
		/// </summary>
		private void borderToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			setBordersVisibility();
			Settings.Default.BordersVisible = borderToolStripMenuItem.Checked;
            Settings.Default.SaveXPlat();
		}

		private void setBordersVisibility()
		{
			lblTop.Visible = lblRight.Visible = lblBottom.Visible = lblLeft.Visible = borderToolStripMenuItem.Checked;
		}

		private void pDoc_PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
		{
			System.Drawing.Printing.PrintDocument p = (System.Drawing.Printing.PrintDocument) sender;
			// Recorded first so the Mono branch below can tell a preview from a real print.
			m_IsPreview = p.PrintController.IsPreview;

			// A different valid printer chosen in the print dialog is saved, so the constructor
			// assigns it as the preferred printer on the next start.
			if (pDoc.PrinterSettings.PrinterName != Settings.Default.preferredprinter && pDoc.PrinterSettings.IsValid)
			{
				Settings.Default.preferredprinter = pDoc.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                {
                    Settings.Default.SaveMono();
                }
                else
                {
                    Settings.Default.Save();
                }
			}

            // On a portrait page the label is turned by -90 degrees. Both steps are prepended, so
            // points are rotated first, which moves them above the page, and then shifted down by
            // the page height to land back on it.
            if (!e.PageSettings.Landscape)
            {
                // On Mono, real printing switches the page to points before the rotation and
                // offsets are added, while previews keep the default units.
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    MonoSupport.PrintInPoints(e.Graphics);
                }
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, System.Drawing.Drawing2D.MatrixOrder.Prepend);
                
                e.Graphics.RotateTransform(-90, System.Drawing.Drawing2D.MatrixOrder.Prepend);
            }
			// This is prepended after the rotation and before DrawLabel's scale, so the
			// calibration offset moves along the label's own axes and is not multiplied by 1.5625.
			e.Graphics.TranslateTransform(mc.XOffset, mc.YOffset);
			DrawLabel(printLabel, e.Graphics);
			// The preview flag holds only while this page is drawn, so later on-screen drawing is
			// not treated as a preview.
			m_IsPreview = false;
		}

		/// <summary>
		/// Draws the heading, the shared label content and, unless suppressed, the signal word and
		/// symbol, using the control bounds from the on-screen panel as coordinates.
		/// </summary>
		public override void DrawLabel(lanlador label, System.Drawing.Graphics g)
		{
			// Screen coordinates are scaled up to label units: the 672-wide label panel times
			// 1.5625 gives 1050, and its 435 height gives about 680.
			g.ScaleTransform((float) 1.5625, (float) 1.5625);

			// Turned off so text and lines fall on the same positions as computed from the control
			// bounds.
			g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.None;
			System.Drawing.StringFormat sf = new System.Drawing.StringFormat();
			sf.Alignment = System.Drawing.StringAlignment.Center;
			sf.LineAlignment = System.Drawing.StringAlignment.Center;
			g.DrawString(this.lblHeading.Text,this.lblHeading.Font,Brushes.Black,this.lblHeading.Bounds,sf);

		// Everything after the scale call is drawn in the scaled space, so DrawCommonLabel must
		// receive the same Graphics without resetting its transform.
		DrawCommonLabel(label,g);

		// Danger level 3 leaves out the signal word and symbol.
		if (label.DangerLevel != 3) DrawSignalWordAndSymbol(g, 534, label);
		}

		/// <summary>
		/// The form opens ready for a new label.
		/// </summary>
		private void frmMain_Load(object sender, System.EventArgs e)
		{
			setMode(DisplayMode.New);
		}


		/// <summary>
		/// scaleDanger runs after the base has set the localized texts, so it works on the new
		/// wording.
		/// </summary>
		protected override void setLanguageText()
		{
			base.setLanguageText();
			scaleDanger();
		}
		
		protected override bool testData()
		{
			// The pattern is not anchored, so any letter followed by two word characters anywhere
			// passes. For example, "--A1_x" is accepted.
			System.Text.RegularExpressions.Regex r = new
				System.Text.RegularExpressions.Regex("[a-zA-Z]\\w\\w");

			if (r.IsMatch(this.txtEquipmentid.Text))
			{
				return true;
			}
			// The message uses the module name as its caption, and returning false tells the
			// caller the data is not acceptable.
			MessageBox.Show(Localizable.EquipmentNameError, mc.ModuleName, MessageBoxButtons.OK);

			return false;
		}

        public override lanlador getLabel()
        {
            lanlador label = base.getLabel();
            // The die size is forced to 1050 x 680 whatever the base supplied. It must stay equal
            // to DieSize and to the sizes used in the constructor.
            label.Width = 1050;
			label.Height = 680;
            return label;
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only managed components are released when called from Dispose; the base is always
			// called last.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
        }

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.pLanlador.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).BeginInit();
            this.pHeader.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblDanger
            // 
            this.lblDanger.Font = new System.Drawing.Font("Arial", 68.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDanger.Location = new System.Drawing.Point(159, 5);
            this.lblDanger.Size = new System.Drawing.Size(438, 104);
            // 
            // txtBoundary
            // 
            this.txtBoundary.Location = new System.Drawing.Point(239, 272);
            this.txtBoundary.Margin = new System.Windows.Forms.Padding(2, 3, 0, 0);
            this.txtBoundary.Size = new System.Drawing.Size(98, 18);
            this.lblWorkingDistance.Location = new System.Drawing.Point(9, 255);
            // 
            // txtVac
            // 
            this.txtVac.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtVac.Location = new System.Drawing.Point(10, 291);
            this.txtVac.Size = new System.Drawing.Size(90, 21);
            this.lblLimAppBoundary.Location = new System.Drawing.Point(9, 353);
            this.lblFlashHazCat.Location = new System.Drawing.Point(10, 217);
            this.lblFlashHazCat.Margin = new System.Windows.Forms.Padding(1, 0, 3, 0);
            this.lblVacShock.Location = new System.Drawing.Point(10, 291);
            this.lblVacShock.MinimumSize = new System.Drawing.Size(237, 0);
            this.lblVacShock.Size = new System.Drawing.Size(237, 14);
            this.lblVacShock.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.lblIncidentEnergy.Location = new System.Drawing.Point(9, 236);
            this.lblIncidentEnergy.Margin = new System.Windows.Forms.Padding(1, 0, 3, 0);
            this.lblFlashProtection.Location = new System.Drawing.Point(10, 196);
            this.lblFlashProtection.Margin = new System.Windows.Forms.Padding(0, 0, 3, 0);
            this.lblFlashProtection.MaximumSize = new System.Drawing.Size(335, 28);
            this.lblFlashProtection.MinimumSize = new System.Drawing.Size(330, 0);
            this.lblFlashProtection.Size = new System.Drawing.Size(330, 14);
            this.lblFlashProtBoundary.Location = new System.Drawing.Point(10, 274);
            this.lblFlashProtBoundary.Margin = new System.Windows.Forms.Padding(1, 0, 3, 0);
            this.lblShockProtection.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShockProtection.Location = new System.Drawing.Point(8, 337);
            this.lblShockProtection.Size = new System.Drawing.Size(115, 14);
            this.lblHeading.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(5, 110);
            this.lblHeading.Size = new System.Drawing.Size(662, 77);
            this.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblResAppBoundary.Location = new System.Drawing.Point(9, 371);
            this.txtCategory.Location = new System.Drawing.Point(239, 213);
            this.txtCategory.Margin = new System.Windows.Forms.Padding(2, 3, 0, 0);
            this.txtCategory.Size = new System.Drawing.Size(98, 19);
            this.txtRating.Location = new System.Drawing.Point(199, 234);
            this.txtRating.Margin = new System.Windows.Forms.Padding(2, 3, 0, 0);
            this.txtRestricted.Location = new System.Drawing.Point(237, 370);
            this.txtRestricted.Margin = new System.Windows.Forms.Padding(0, 2, 0, 0);
            this.txtRestricted.Size = new System.Drawing.Size(100, 20);
            this.txtLimited.Location = new System.Drawing.Point(237, 351);
            this.txtLimited.Margin = new System.Windows.Forms.Padding(0, 2, 0, 0);
            this.txtLimited.Size = new System.Drawing.Size(100, 20);
            this.txtEquipmentid.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtEquipmentid.Location = new System.Drawing.Point(149, 401);
            this.txtEquipmentid.Margin = new System.Windows.Forms.Padding(3, 2, 3, 3);
            this.txtEquipmentid.Size = new System.Drawing.Size(188, 21);
            this.txtCondition.Location = new System.Drawing.Point(11, 316);
            this.txtCondition.Size = new System.Drawing.Size(326, 20);
            this.lblPPEChecks.Location = new System.Drawing.Point(350, 196);
            this.lblPPEChecks.Margin = new System.Windows.Forms.Padding(0, 0, 3, 0);
            this.lblEquipmentID.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblEquipmentID.Location = new System.Drawing.Point(11, 404);
            this.lblEquipmentID.Size = new System.Drawing.Size(132, 18);
            this.pLanlador.Location = new System.Drawing.Point(4, 28);
            this.pLanlador.Size = new System.Drawing.Size(672, 435);
            this.pbSymbol.Location = new System.Drawing.Point(72, 16);
            this.pbSymbol.Size = new System.Drawing.Size(82, 82);
            this.lsBottom.Location = new System.Drawing.Point(6, 391);
            this.lsBottom.Size = new System.Drawing.Size(658, 4);
            this.lsBottom.TabIndex = 188;
            this.lsBottom.Visible = false;
            this.lsMiddle.Location = new System.Drawing.Point(343, 190);
            this.lsMiddle.Size = new System.Drawing.Size(4, 202);
            this.lsMiddle.TabIndex = 187;
            this.lsMiddle.Visible = false;
            this.lsTop.Location = new System.Drawing.Point(6, 189);
            this.lsTop.Size = new System.Drawing.Size(658, 4);
            this.lsTop.TabIndex = 186;
            this.lsTop.Visible = false;
            this.pHeader.Location = new System.Drawing.Point(10, 7);
            this.pHeader.Size = new System.Drawing.Size(650, 102);
            this.cmbVacShock.Location = new System.Drawing.Point(103, 291);
            this.cmbVacShock.Size = new System.Drawing.Size(234, 21);
            this.txtWorkingDistance.Location = new System.Drawing.Point(239, 253);
            this.txtWorkingDistance.Size = new System.Drawing.Size(98, 18);
            this.lblIncidentEnergyUnit.Location = new System.Drawing.Point(236, 236);
            this.lblIncidentEnergyUnit.Size = new System.Drawing.Size(61, 14);
            this.lblIncidentEnergyUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblDateOfAssessment.Location = new System.Drawing.Point(356, 404);
            this.dtpDate.Location = new System.Drawing.Point(573, 401);
            this.dtpDate.Margin = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.dtpDate.Size = new System.Drawing.Size(85, 22);
            this.dtpDate.TabIndex = 12;
            this.dtpDate.Value = new System.DateTime(2012, 1, 6, 0, 0, 0, 0);
            this.lblRight.Location = new System.Drawing.Point(660, 3);
            this.lblRight.Size = new System.Drawing.Size(4, 428);
            this.lblBottom.Location = new System.Drawing.Point(6, 427);
            this.lblBottom.Size = new System.Drawing.Size(658, 4);
            this.lblLeft.Location = new System.Drawing.Point(6, 3);
            this.lblLeft.Size = new System.Drawing.Size(4, 428);
            this.lblTop.Location = new System.Drawing.Point(6, 3);
            this.lblTop.Size = new System.Drawing.Size(658, 4);
            this.lblPPECategory.Location = new System.Drawing.Point(629, 197);
            this.cmbPPECategory.Location = new System.Drawing.Point(621, 194);
            this.listViewPPE.Location = new System.Drawing.Point(353, 217);
            this.listViewPPE.Size = new System.Drawing.Size(301, 171);
            // 
            // frmMain
            // 
            this.ClientSize = new System.Drawing.Size(826, 469);
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.pLanlador.ResumeLayout(false);
            this.pLanlador.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).EndInit();
            this.pHeader.ResumeLayout(false);
            this.pHeader.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
		#endregion
	}

    /// <summary>
    /// Ties the shared label controller to this module's settings, database path, fonts and fixed
    /// die size, and creates the single frmMain.
    /// </summary>
    public class MainControl : mcLanlador
    {
        /// <summary>
        /// Hides the base Load; callers get a controller whose form already exists in m_Form.
        /// </summary>
        new public static MainControl Load(string[] args)
        {
            if (Settings.Default.UpgradeRequired)
            {
                // The old database path is carried over only when running exactly 1.6.2.2. Any
                // other version just clears the flag.
                if (System.Reflection.Assembly.GetEntryAssembly().GetName().Version.CompareTo(new System.Version(1, 6, 2, 2)) == 0)
                {
                    // Only an existing file at the older location replaces the current database
                    // path.
                    string oldDB = Settings.Default.Get1_5_1_3To1_5_5_3DbPath();
                    if (System.IO.File.Exists(oldDB))
                    {
                        Settings.Default.dbPath = oldDB;
                    }
                }
                // Clearing and saving the flag makes this block run once per settings store.
                Settings.Default.UpgradeRequired = false;
                Settings.Default.SaveXPlat();
            }

            MainControl mc = new MainControl();
            // The form is created after the controller because its constructor reads the
            // controller's data, and fonts are applied only once the form exists.
            m_Form = new frmMain(mc);
            m_Form.setFonts(mc.DefaultFont);

            return mc;
        }

        protected override void fillLabelData(lanlador a, System.Collections.Hashtable record)
        {
            base.fillLabelData(a, record);
            // Loaded records get the same fixed die size.
            a.Width = 1050;
            a.Height = 680;
        }

        /// <summary>
        /// This module's labels carry no images.
        /// </summary>
        public MainControl()
            : base() 
        {
            HasImages = false;
        }

        protected override string getDbPath()
        {
            return Settings.Default.dbPath;
        }

        /// <summary>
        /// Persists the new database path, using the platform's save method, before the connection
        /// is opened.
        /// </summary>
        protected override void setDbPath(string pth)
        {
            Settings.Default.dbPath = pth;
            if (MonoSupport.IsRunningOnMono)
            {
                Settings.Default.SaveMono();
            }
            else
            {
                Settings.Default.Save();
            }
			// The path is saved before the connection opens, so it is kept even if opening throws.
			openConnection(pth);
        }

        protected override string getDefaultFont()
        {
            return Settings.Default.defaultFont;
        }

        /// <summary>
        /// Read straight from settings, so a new value from setDefaultLanguage is seen on the next
        /// read.
        /// </summary>
        public override string DefaultLanguage
        {
            get { return Settings.Default.defaultLanguage; }
        }

        /// <summary>
        /// Write-only: the value is stored and saved, and DefaultLanguage reads it back.
        /// </summary>
        protected override string setDefaultLanguage
        {
            set
            {
                Settings.Default.defaultLanguage = value;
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
        /// The form's fonts change before the save, so the display updates even if saving fails.
        /// </summary>
        protected override void setDefaultFont(string fnt)
        {
            Settings.Default.defaultFont = fnt;
            m_Form.setFonts(fnt);
            if (MonoSupport.IsRunningOnMono)
            {
                Settings.Default.SaveMono();
            }
            else
            {
                Settings.Default.Save();
            }
        }

        /// <summary>
        /// Horizontal calibration shift applied by pDoc_PrintPage before the label's scale, so a
        /// value of 10 moves the print 10 page units, not 15.6.
        /// </summary>
        public override int XOffset
        {
            get
            {
                return Settings.Default.xcalibrationoffset;
            }
            set
            {
                Settings.Default.xcalibrationoffset = value;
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
        /// Vertical counterpart of XOffset, applied in the same translation.
        /// </summary>
        public override int YOffset
        {
            get
            {
                return Settings.Default.ycalibrationoffset;
            }
            set
            {
                Settings.Default.ycalibrationoffset = value;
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
        /// The history is stored here but not saved; persisting it is left to the caller through
        /// ModuleSettings.
        /// </summary>
        protected override oblavia.DatabasePathCollection DatabaseHistoryInternal
        {
            get 
            { 
                return oblavia.lanlador7x10.Properties.Settings.Default.databaseHistory; 
            }
            set 
            { 
                oblavia.lanlador7x10.Properties.Settings.Default.databaseHistory = value; 
            }
        }

        /// <summary>
        /// Exposes this module's settings store so shared code can save or read it.
        /// </summary>
        protected override System.Configuration.ApplicationSettingsBase ModuleSettings
        {
            get { return Settings.Default; }
        }

        /// <summary>
        /// A new Size is returned on each read, always 1050 x 680, matching getLabel and
        /// fillLabelData.
        /// </summary>
        public override System.Drawing.Size DieSize
        {
            get
            {
                return new Size(1050, 680);
            }
        }
    }
}
