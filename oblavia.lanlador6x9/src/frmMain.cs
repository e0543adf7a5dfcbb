/*
 * Lays out and prints a 900×600 label on a 675×450 panel. The constructor creates the labels, sets
 * up the print document's paper and page handler, and restores the grid and border menu toggles
 * from settings. Each toggle change, and each print to a newly chosen valid printer, writes
 * settings at once. On each printed page, pDoc_PrintPage rotates portrait pages and applies the
 * calibration offsets, then calls DrawLabel. DrawLabel scales form coordinates by 4/3 and draws
 * the heading, the shared label content and, unless the level is 3, the signal word and symbol.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Text.RegularExpressions;

using System.Windows.Forms;
using Svg;

using oblavia.lanlador6x9.Properties;

namespace oblavia.lanlador6x9 {
	public class frmMain : frmLanlador {
		private IContainer components;

		public frmMain(MainControl mc)  {
			InitializeComponent();
			pbSymbol.Image    = new SvgImage(oblavia.Properties.Resources.Danger_white_svg);
			this.mc           = mc;
			addPPECheckBoxes();
			setProjectNames(mc.Projects);
			setLanguages(mc.Languages);

      // The remembered printer is assigned before the page settings below, which then apply to
      // that printer's settings.
      MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Settings.Default.preferredprinter);
      // Both labels start at 900×600, the same size getLabel forces.
      currentLabel	      = new lanlador(900,600,true);
      newLabel          = new lanlador(900,600,true);

      // don't change the landscape mode for mono
      if (!MonoSupport.IsRunningOnMono) {
        pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
      }

      // Width gets the label height and height gets the width. PaperSize uses hundredths of an
      // inch, so this is a 600×900 sheet (6 in wide, 9 in tall) holding the 900×600 label turned
      // sideways.
      pDoc.DefaultPageSettings.PaperSize = new PaperSize(mc.ModuleName,currentLabel.Height,currentLabel.Width);
      pDoc.PrintPage              += new PrintPageEventHandler(pDoc_PrintPage);

      // This handler both shows or hides the three bars and saves the setting. It is not called
      // directly afterwards, so the bars keep their designer visibility when the stored value
      // matches the current Checked state.
      gridToolStripMenuItem.CheckedChanged += new EventHandler(gridToolStripMenuItem_CheckedChanged);
      // The handler is attached before Checked is set, so a stored value that differs from the
      // designer state fires it and shows or hides the bars.
      gridToolStripMenuItem.Checked        = Settings.Default.blackbarson;

      borderToolStripMenuItem.CheckedChanged += new EventHandler(borderToolStripMenuItem_Click);
      borderToolStripMenuItem.Checked        = Settings.Default.BordersVisible;
      // Called directly because CheckedChanged does not fire when the stored value equals the
      // current Checked state.
      setBordersVisibility();
		}

		/// <summary>
		/// After the base prepares the document for the given printer, pDoc_PrintPage is attached
		/// so this form's rotation and offsets apply to the printed page.
		/// </summary>
		protected override void SetupPrintDocument(string printerName, lanlador lbl){
		  base.SetupPrintDocument(printerName,lbl);
		  pDoc.PrintPage		    += new PrintPageEventHandler(pDoc_PrintPage);
		}

		/// <summary>
		/// This runs for every Checked change, including the one made in the constructor, so each
		/// change is saved at once.
		/// </summary>
		private void gridToolStripMenuItem_CheckedChanged(object sender, EventArgs e) {
      lsBottom.Visible = lsTop.Visible = lsMiddle.Visible = gridToolStripMenuItem.Checked;

		  Settings.Default.blackbarson = gridToolStripMenuItem.Checked;
      if(MonoSupport.IsRunningOnMono){
        Settings.Default.SaveMono();
      }else{
        Settings.Default.Save();
      }
      
		}

		/// <summary>
		/// This is wired to CheckedChanged in the constructor, so it runs for every change of
		/// Checked, not only for clicks.
		/// </summary>
		private void borderToolStripMenuItem_Click(object sender, EventArgs e) {
			setBordersVisibility();

			Settings.Default.BordersVisible = borderToolStripMenuItem.Checked;
			Settings.Default.SaveXPlat();
		}

		private void setBordersVisibility() {
			lblTop.Visible = lblRight.Visible = lblBottom.Visible = lblLeft.Visible = borderToolStripMenuItem.Checked;
		}

		private void pDoc_PrintPage(Object sender, PrintPageEventArgs e) {
			// The preview flag comes from the sending document's controller, so the same handler
			// serves both print preview and real printing.
			m_IsPreview = ((System.Drawing.Printing.PrintDocument)sender).PrintController.IsPreview;
			// the following is necessary with multiple printers
      if(pDoc.PrinterSettings.PrinterName != Settings.Default.preferredprinter && pDoc.PrinterSettings.IsValid){
				Settings.Default.preferredprinter = pDoc.PrinterSettings.PrinterName;

        if(MonoSupport.IsRunningOnMono){
          Settings.Default.SaveMono();
        }else{
          Settings.Default.Save();
        }
			}
			// On a portrait page the label is rotated -90° and shifted down by the page height.
			// With Prepend the rotation acts first, so a label point (x, y) lands at (y,
			// PageHeight - x).
			if (!e.PageSettings.Landscape) {
        // Only real Mono printing takes the scaled path. Mono preview uses the same transform as
        // Windows.
        if (MonoSupport.IsRunningOnMono && !m_IsPreview) {
          MonoSupport.PrintInPoints(e.Graphics);
        }
        e.Graphics.TranslateTransform(0f,e.PageBounds.Height, MatrixOrder.Prepend);
        e.Graphics.RotateTransform(-90f, MatrixOrder.Prepend);
      }
      // Prepended after the rotation, so the offsets move the drawing along the label's own axes.
      // DrawLabel's scale is prepended later, so the offsets are not multiplied by 4/3.
      e.Graphics.TranslateTransform(mc.XOffset,mc.YOffset);

			DrawLabel(printLabel,e.Graphics);
			// Reset so drawing outside a print job is not treated as preview.
			m_IsPreview = false;
		}

    public override void DrawLabel(lanlador label, Graphics g) {
      // Scales form coordinates to label units by 4/3. The 675×450 panel becomes the 900×600
      // label, so form x 337.5 lands at label x 450.
      g.ScaleTransform(1.33333334f,1.33333334f);
      StringFormat sf      = new StringFormat();
      sf.Alignment         = StringAlignment.Center;
      sf.LineAlignment     = StringAlignment.Center;

      // lblHeading.Bounds is in form units. The scale set just above turns it into label units.
      g.DrawText(lblHeading.Text,lblHeading.Font,Brushes.Black,lblHeading.Bounds,sf);
      DrawCommonLabel(label, g);
      // Danger level 3 draws no signal word and no symbol.
      if (label.DangerLevel != 3) {
        DrawSignalWordAndSymbol(g, 537, label);
      }
    }

    /// <summary>
    /// A Label draws in a box 27 wider than the control and keeps its own content alignment. A
    /// TextBox draws 3 lower and 17 wider, and only its horizontal alignment carries over.
    /// </summary>
    protected override void printControl(Graphics g, Control c, string sText) {
      StringFormat sf   = null;
      // Exact type match, so subclasses of Label or TextBox and all other controls draw nothing
      // here.
      if (c.GetType() == typeof(System.Windows.Forms.Label)) {
        sf              = convertContentAlignmentToStringFormat((c as System.Windows.Forms.Label).TextAlign);
        g.DrawString(sText, c.Font, Brushes.Black, new Rectangle(c.Left, c.Top, c.Width + 27, c.Height), sf);
      }
      if (c.GetType() == typeof(System.Windows.Forms.TextBox)) {
        sf              = new StringFormat();
        // Left maps to Near and Right to Far. Any other value keeps the StringFormat default.
        switch ((c as System.Windows.Forms.TextBox).TextAlign) {
        case HorizontalAlignment.Center:
          sf.Alignment  = StringAlignment.Center;
          break;
        case HorizontalAlignment.Left:
          sf.Alignment  = StringAlignment.Near;
          break;
        case HorizontalAlignment.Right:
          sf.Alignment  = StringAlignment.Far;
          break;

        }
        g.DrawString(sText, c.Font, Brushes.Black, new Rectangle(c.Left, c.Top + 3, c.Width + 17, c.Height), sf);
      }
    }

		private void frmMain_Load(object sender, EventArgs e){
      // The form opens in viewDrawing mode.
      setMode(DisplayMode.viewDrawing);
		}

    protected override void setLanguageText() {
      base.setLanguageText();
      // scaleDanger runs after the base has set the localized texts, so it sizes the new text.
      scaleDanger();
    }

    protected override Boolean testData() {
      // The pattern is unanchored: any letter followed by two word characters anywhere passes. For
      // example "MCC-01" passes via "MCC", while "12-A1" fails.
      System.Text.RegularExpressions.Regex rex = new System.Text.RegularExpressions.Regex("[a-zA-Z]\\w\\w");
      if (rex.IsMatch(txtEquipmentid.Text)) {
        return true;
      }
      else {
        MessageBox.Show(oblavia.Localizable.EquipmentNameError, mc.ModuleName, MessageBoxButtons.OK);
      }
      return false;
    }
    
    /// <summary>
    /// Forces the 900×600 size whatever the base label carries.
    /// </summary>
    public override lanlador getLabel() {
      lanlador lbl   = base.getLabel();
      lbl.Width = 900;
      lbl.Height = 600;
      return lbl;
    }

    /// <summary> 
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// All positions here are in panel units of the 675×450 panel. DrawLabel multiplies them by 4/3
    /// when printing.
    /// </summary>
    private void InitializeComponent() {
      pLanlador.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).BeginInit();
      this.pHeader.SuspendLayout();
      this.SuspendLayout();
      // 
      // lblDanger
      // 
      this.lblDanger.Font            = new System.Drawing.Font("Arial", 68.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblDanger.Location        = new System.Drawing.Point(161, 9);
      this.lblDanger.Size            = new System.Drawing.Size(438, 104);
      // 
      // txtBoundary
      // 
      this.txtBoundary.Location      = new System.Drawing.Point(235, 284);
      this.txtBoundary.Margin        = new System.Windows.Forms.Padding(0, 3, 0, 0);
      this.txtBoundary.Size          = new System.Drawing.Size(98, 19);
      // 
      // lblWorkingDistance
      // 
      this.lblWorkingDistance.Location  = new System.Drawing.Point(12, 265);
      // 
      // txtVac
      // 
      this.txtVac.Font               = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.txtVac.Location           = new System.Drawing.Point(7, 304);
      this.txtVac.Size               = new System.Drawing.Size(85, 21);
      // 
      // lblLimAppBoundary
      // 
      this.lblLimAppBoundary.Location   = new System.Drawing.Point(6, 361);
      // 
      // lblFlashHazCat
      // 
      this.lblFlashHazCat.Location      = new System.Drawing.Point(12, 225);
      this.lblFlashHazCat.Margin        = new System.Windows.Forms.Padding(1, 0, 3, 0);
      // 
      // lblVacShock
      // 
      this.lblVacShock.Location         = new System.Drawing.Point(13, 304);
      this.lblVacShock.MaximumSize      = new System.Drawing.Size(242, 0);
      this.lblVacShock.MinimumSize      = new System.Drawing.Size(242, 0);
      this.lblVacShock.Size             = new System.Drawing.Size(242, 14);
      this.lblVacShock.TextAlign        = System.Drawing.ContentAlignment.BottomLeft;
      // 
      // lblIncidentEnergy
      // 
      this.lblIncidentEnergy.Location = new System.Drawing.Point(12, 245);
      this.lblIncidentEnergy.Margin = new System.Windows.Forms.Padding(1, 0, 3, 0);
      // 
      // lblFlashProtection
      // 
      this.lblFlashProtection.Location = new System.Drawing.Point(13, 209);
      this.lblFlashProtection.Margin = new System.Windows.Forms.Padding(0, 0, 3, 0);
      this.lblFlashProtection.MaximumSize = new System.Drawing.Size(335, 28);
      this.lblFlashProtection.MinimumSize = new System.Drawing.Size(330, 0);
      this.lblFlashProtection.Size = new System.Drawing.Size(330, 14);
      // 
      // lblFlashProtBoundary
      // 
      this.lblFlashProtBoundary.Location = new System.Drawing.Point(12, 286);
      this.lblFlashProtBoundary.Margin = new System.Windows.Forms.Padding(1, 0, 3, 0);
      // 
      // lblShockProtection
      // 
      this.lblShockProtection.Font      = new System.Drawing.Font("Arial", 8.25F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline)), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblShockProtection.Location  = new System.Drawing.Point(7, 346);
      this.lblShockProtection.Size      = new System.Drawing.Size(115, 14);
      // 
      // lblHeading
      // 
      this.lblHeading.Font       = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblHeading.Location   = new System.Drawing.Point(6, 115);
      this.lblHeading.Size       = new System.Drawing.Size(657, 85);
      this.lblHeading.TextAlign  = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // lblResAppBoundary
      // 
      this.lblResAppBoundary.Location          = new System.Drawing.Point(6, 380);
      // 
      // txtCategory
      // 
      this.txtCategory.Location                = new System.Drawing.Point(235, 223);
      this.txtCategory.Margin                  = new System.Windows.Forms.Padding(0, 3, 0, 0);
      this.txtCategory.Size                    = new System.Drawing.Size(98, 20);
      // 
      // txtRating
      // 
      this.txtRating.Location                  = new System.Drawing.Point(195, 244);
      this.txtRating.Margin                    = new System.Windows.Forms.Padding(0, 3, 0, 0);
      // 
      // txtRestricted
      // 
      this.txtRestricted.Location              = new System.Drawing.Point(235, 378);
      this.txtRestricted.Size                  = new System.Drawing.Size(89, 20);
      this.txtRestricted.Margin                = new System.Windows.Forms.Padding(0, 2, 0, 0);
      // 
      // txtLimited
      // 
      this.txtLimited.Location                 = new System.Drawing.Point(235, 359);
      this.txtLimited.Size                     = new System.Drawing.Size(89, 20);
      this.txtLimited.Margin                    = new System.Windows.Forms.Padding(0, 2, 0, 0);
      // 
      // txtEquipmentid
      // 
      this.txtEquipmentid.Font                 = new System.Drawing.Font("Arial", 9.75F, ((System.Drawing.FontStyle)(System.Drawing.FontStyle.Bold)), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.txtEquipmentid.Location             = new System.Drawing.Point(160, 415);
      this.txtEquipmentid.Margin               = new System.Windows.Forms.Padding(3, 2, 3, 3);
      this.txtEquipmentid.Size                 = new System.Drawing.Size(152, 22);
      // 
      // txtCondition
      // 
      this.txtCondition.Location               = new System.Drawing.Point(9, 326);
      this.txtCondition.Size                   = new System.Drawing.Size(323, 20);
			// 
      // lblPPEChecks
      //
      this.lblPPEChecks.Location               = new System.Drawing.Point(348, 208);
      this.lblPPEChecks.Margin                 = new System.Windows.Forms.Padding(0, 0, 3, 0);
      // 
      // lblEquipmentID
      // 
      this.lblEquipmentID.Location             = new System.Drawing.Point(12, 415);
      // 
      // pLanlador
      // 
      this.pLanlador.Location                       = new System.Drawing.Point(4, 28);
      this.pLanlador.Size                           = new System.Drawing.Size(675, 450);
      // 
      // pbSymbol
      // 
      this.pbSymbol.Location = new System.Drawing.Point(74, 17);
      this.pbSymbol.Size = new System.Drawing.Size(88, 88);
      // 
      // lsBottom
      // 
      this.lsBottom.Location         = new System.Drawing.Point(7, 402);
      this.lsBottom.Size             = new System.Drawing.Size(659, 3);
      this.lsBottom.TabIndex         = 188;
      this.lsBottom.Visible          = false;
      // 
      // lsMiddle
      // 
      this.lsMiddle.Location         = new System.Drawing.Point(341, 201);
      this.lsMiddle.Size             = new System.Drawing.Size(3, 202);
      this.lsMiddle.TabIndex         = 187;
      this.lsMiddle.Visible          = false;
      // 
      // lsTop
      // 
      this.lsTop.Location            = new System.Drawing.Point(7, 200);
      this.lsTop.Size                = new System.Drawing.Size(659, 3);
      this.lsTop.TabIndex            = 186;
      this.lsTop.Visible             = false;
			// 
      // pHeader
      //
      this.pHeader.Location          = new System.Drawing.Point(11, 5);
      this.pHeader.Size              = new System.Drawing.Size(652, 110);
      // 
      // cmbVacShock
      // 
      this.cmbVacShock.Location      = new System.Drawing.Point(94, 304);
      this.cmbVacShock.Size          = new System.Drawing.Size(238, 21);
      // 
      // txtWorkingDistance
      // 
      this.txtWorkingDistance.Location      = new System.Drawing.Point(235, 263);
      this.txtWorkingDistance.Size          = new System.Drawing.Size(97, 18);
      // 
      // lblIncidentEnergyUnit
      // 
      this.lblIncidentEnergyUnit.Location  = new System.Drawing.Point(232, 246);
      this.lblIncidentEnergyUnit.Size      = new System.Drawing.Size(61, 14);
      this.lblIncidentEnergyUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
      // lblDateAssessment
      //
      this.lblDateOfAssessment.Location    = new System.Drawing.Point(348, 417);
			// 
      // dtpDate
      //
      this.dtpDate.Location                = new System.Drawing.Point(576, 413);
      this.dtpDate.Margin                  = new System.Windows.Forms.Padding(1, 0, 1, 1);
      this.dtpDate.Size                    = new System.Drawing.Size(85, 22);
      this.dtpDate.TabIndex                = 13;
      this.dtpDate.Value                   = new System.DateTime(2012, 1, 6, 0, 0, 0, 0);

      // 
      // lblRight
      // 
      this.lblRight.Location         = new System.Drawing.Point(663, 2);
      this.lblRight.Size             = new System.Drawing.Size(3, 440);	  
			// 
      // lblBottom
      // 
      this.lblBottom.Location        = new System.Drawing.Point(7, 442);
      this.lblBottom.Size            = new System.Drawing.Size(659, 3);
			// 
      // lblLeft
      // 
      this.lblLeft.Location          = new System.Drawing.Point(7, 2);
      this.lblLeft.Size              = new System.Drawing.Size(4, 440);	  
			// 
      // lblTop
      // 
      this.lblTop.Location           = new System.Drawing.Point(7, 2);
      this.lblTop.Size               = new System.Drawing.Size(660, 3);
      // 
      // lblPPECategory
      // 
      this.lblPPECategory.Location               = new System.Drawing.Point(624, 209);
      // 
      // cmbPPECategory
      // 
      this.cmbPPECategory.Location               = new System.Drawing.Point(616, 206);
      // 
      // listViewPPE
      // 
      this.listViewPPE.Location                  = new System.Drawing.Point(351, 233);
      this.listViewPPE.Size                      = new System.Drawing.Size(310, 167);
      // 
      // frmMain
      // 
      this.ClientSize              = new System.Drawing.Size(826, 484);
      this.Name                    = "frmMain";
      this.StartPosition           = System.Windows.Forms.FormStartPosition.Manual;
      pLanlador.ResumeLayout(false);
      pLanlador.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).EndInit();
      this.pHeader.ResumeLayout(false);
      this.pHeader.PerformLayout();
      this.ResumeLayout(false);
      this.PerformLayout();

    }
  }
}
