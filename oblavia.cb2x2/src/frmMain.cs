/*
 * Shows and edits a square 200 by 200 hazard label at double size in a 400 by 400 preview, and
 * sets the print page for it. The constructor lays out the controls, stores mc, picks symbol or
 * hazard text mode from mc.DisplaySymbols and prepares pDoc, then Load sets the title, fills the
 * edit and display control lists and enters READ mode. hideSymbols and showSymbols set the
 * showComments flag, which setModeLocal later reads to decide which edit buttons appear outside
 * READ mode. testData checks the name and signal word.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace oblavia.cb2x2
{
    /// <summary>
    /// Form for the square two-by-two label. The 400 by 400 preview panel shows the 200 by 200
    /// label at twice its size.
    /// </summary>
    public class frmMain : frmNfpa
    {
        private System.ComponentModel.IContainer components = null;

        public frmMain(MainControl mc)
            : base()
        {
            // Must run first, because showSymbols and hideSymbols below set the visibility of
            // controls that are laid out here.
            InitializeComponent();
            // Doubles the 200 by 200 label to fill the 400 by 400 preview panel.
            base.magnification = 2;
            // Stored before the branch below reads mc.DisplaySymbols; a null mc would throw there.
            this.mc = mc;
            this.enablePics();

            // A label shows either hazard symbols or health and organ hazard text, never both. The
            // saved setting picks which one at start.
            if (mc.DisplaySymbols)
            {
                this.showSymbols();
            }
            else
            {
                this.hideSymbols();
            }

            // Picks the printer from the saved preferredprinter setting before any page settings
            // are applied to pDoc.
            MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Properties.Settings.Default.preferredprinter);

            // Same 200 by 200 size that MainControl uses for DieSize and each label.
            currentLabel = new nfpa(200, 200, true);
            // Under Mono the page orientation is left at the printer default.
            if (!MonoSupport.IsRunningOnMono)
            {
            pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
            }
            // PaperSize takes hundredths of an inch, so 200 is a 2 inch square. Because the label
            // is square, passing Height before Width gives the same page.
            pDoc.DefaultPageSettings.PaperSize = new PaperSize(mc.ModuleName, currentLabel.Height, currentLabel.Width);
            // Zero margins let the label use the whole page.
            pDoc.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }

        /// <summary>
        /// Passes straight to the base setup and adds nothing for this label size.
        /// </summary>
        protected override void SetupPrintDocument(string printerName, nfpa lbl)
        {
            base.SetupPrintDocument(printerName, lbl);
        }

        /// <summary>
        /// The window title is the module name, and the form always opens read-only.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            this.Text = mc.ModuleName;
            // Called on each Load; the lists are filled just before the first setMode call.
            arrangeControls();
            setMode(DisplayMode.READ);
        }

        /// <summary>
        /// Keeps the symbol panel and the hazard text labels mutually exclusive, following the
        /// saved display setting.
        /// </summary>
        protected override void togglePicsLocal()
        {
            if (mc.DisplaySymbols)
            {
                pnlSymbols.Visible = true;
                lblHH.Visible = false;
                lblOH.Visible = false;
                lblHealthHazards.Visible = false;
                lblOrganHazards.Visible = false;

                // Outside READ mode, only the images button can edit what is on show in symbol
                // mode.
                if (currentMode != DisplayMode.READ)
                {
                    btnEditHealthHazards.Visible = false;
                    btnEditOrganHazards.Visible = false;
                    btnEditImages.Visible = true;
                }
                else
                {
                    btnEditHealthHazards.Visible = true;
                    btnEditOrganHazards.Visible = true;
                    btnEditImages.Visible = false;
                }
            }
            else
            {
                pnlSymbols.Visible = false;
                lblHH.Visible = true;
                lblOH.Visible = true;
                lblHealthHazards.Visible = true;
                lblOrganHazards.Visible = true;
                // In text mode the images button is always hidden. In READ mode the two text edit
                // buttons keep the visibility they already had.
                if (currentMode != DisplayMode.READ)
                {
                    btnEditImages.Visible = false;
                    btnEditOrganHazards.Visible = true;
                    btnEditHealthHazards.Visible = true;
                }
                else
                {
                    btnEditImages.Visible = false;
                }
            }
        }

        /// <summary>
        /// showComments true means text mode, so the symbol panel is hidden. In READ mode every
        /// edit button is hidden. Otherwise only the edit buttons for the content on show appear.
        /// </summary>
        protected override void setModeLocal(DisplayMode dm)
        {
            // Reads the flag last set by hideSymbols or showSymbols rather than mc.DisplaySymbols.
            pnlSymbols.Visible = !showComments;

            if (currentMode != DisplayMode.READ)
            {
                if (showComments)
                {
                    btnEditHealthHazards.Visible = true;
                    btnEditOrganHazards.Visible = true;
                    btnEditImages.Visible = false;
                }
                else
                {
                    btnEditHealthHazards.Visible = false;
                    btnEditOrganHazards.Visible = false;
                    btnEditImages.Visible = true;
                }
            }
            else
            {
                btnEditImages.Visible = false;
                btnEditHealthHazards.Visible = false;
                btnEditOrganHazards.Visible = false;
            }
        }

        /// <summary>
        /// Stops at the first failed check and shows its message. An empty name fails the
        /// three-character minimum. A signal word typed in that is not one of the list items is
        /// rejected.
        /// </summary>
        protected override bool testData()
        {
            // For example, a two-letter name such as "HF" has length 2 and is refused, and the
            // signal word is then not checked.
            if (this.txtName.Text.Length < 3)
            {
                MessageBox.Show(Localizable.ChemicalNameError, this.mc.ModuleName, MessageBoxButtons.OK);
                return false;
            }

            // Typed text passes only if it equals an item already in the list. An empty box passes
            // only if the list holds an empty item.
            if (!cboSignalWord.Items.Contains(cboSignalWord.Text))
            {
                MessageBox.Show(Localizable.SignalWordError, this.mc.ModuleName, MessageBoxButtons.OK);
                return false;
            }

            return true;
        }
        protected override void arrangeControls()
        {
            // The nine editors go in editControls and the five read-only views in dispControls.
            // txtName sits at the same place as lblName, and the three number boxes sit next to
            // the three rating labels.
            editControls.Add(this.txtName);
            editControls.Add(this.txtCAS);
            editControls.Add(this.cboSignalWord);
            editControls.Add(this.btnEditHealthHazards);
            editControls.Add(this.btnEditOrganHazards);
            editControls.Add(this.nudFire);
            editControls.Add(this.nudHealth);
            editControls.Add(this.nudReactivity);
            editControls.Add(this.btnEditImages);
            dispControls.Add(this.lblName);
            dispControls.Add(this.lblFire);
            dispControls.Add(this.lblHealth);
            dispControls.Add(this.lblReactivity);
            dispControls.Add(this.pnlSymbols);
        }
        /// <summary>
        /// Switches the label to hazard text mode.
        /// </summary>
        protected override void hideSymbols()
        {
            // This flag is what setModeLocal reads, so it must change together with the visibility
            // set below.
            this.showComments = true;
            this.pnlSymbols.Visible = false;
            this.btnEditImages.Visible = false;
            this.lblHH.Visible = true;
            this.lblOH.Visible = true;
            this.lblHealthHazards.Visible = true;
            this.lblOrganHazards.Visible = true;
            // The text labels cover the same area as the symbol panel (y 276 to 365 against 287 to
            // 357), so they are raised above it.
            this.lblHealthHazards.BringToFront();
            this.lblOrganHazards.BringToFront();
            // Kept in step with showComments: true in text mode, false in symbol mode.
            this.showHazardInfo = true;

            // In READ mode the edit buttons are left as they are; setModeLocal hides all of them
            // for READ.
            if (currentMode != DisplayMode.READ)
            {
                this.btnEditHealthHazards.Visible = true;
                this.btnEditOrganHazards.Visible = true;
            }
        }
        protected override void showSymbols()
        {
            // Setting this back to false makes setModeLocal show the images button and hide the
            // text buttons.
            this.showComments = false;
            this.pnlSymbols.Visible = true;

            // All eight symbol boxes are shown, whatever visibility each had before.
            foreach (Control c in this.pnlSymbols.Controls)
            {
                c.Visible = true;
            }

            this.lblHH.Visible = false;
            this.lblOH.Visible = false;
            this.lblHealthHazards.Visible = false;
            this.lblOrganHazards.Visible = false;

            this.showHazardInfo = false;

            if (currentMode != DisplayMode.READ)
            {
                this.btnEditImages.Visible = true;
                this.btnEditHealthHazards.Visible = false;
                this.btnEditOrganHazards.Visible = false;
            }
        }
        

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components is released only when disposing is true; the base class then does its own
            // cleanup.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets only position, size, font, tab order and visibility; no control is created here.
        /// The eight 47 by 47 symbol boxes are 48 apart, from x 4 to x 340, so the last one ends at
        /// 387 inside the 397-wide panel. imgSpecificRating, lblSpecific, txtComments, lblStorage,
        /// txtStorage, lblPPE, txtPPE and clbSpecific are hidden. lblComments stays visible but
        /// starts at x 408, past the right edge of the 400-wide preview. The client area of 420 by
        /// 428 fits the preview at (9, 14) with a margin of about 10.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).BeginInit();
            this.pnlSymbols.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sym8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudHealth)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudFire)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel1.BackgroundImage")));
            this.panel1.Location = new System.Drawing.Point(9, 14);
            this.panel1.Size = new System.Drawing.Size(400, 400);
            // 
            // btnEditOrganHazards
            // 
            this.btnEditOrganHazards.Location = new System.Drawing.Point(371, 314);
            this.btnEditOrganHazards.TabIndex = 7;
            // 
            // btnEditHealthHazards
            // 
            this.btnEditHealthHazards.Location = new System.Drawing.Point(371, 278);
            this.btnEditHealthHazards.TabIndex = 6;
            // 
            // imgSpecificRating
            // 
            this.imgSpecificRating.Location = new System.Drawing.Point(411, 190);
            this.imgSpecificRating.Visible = false;
            // 
            // lblSpecific
            // 
            this.lblSpecific.Location = new System.Drawing.Point(408, 190);
            this.lblSpecific.Visible = false;
            // 
            // lblReactivity
            // 
            this.lblReactivity.Location = new System.Drawing.Point(332, 188);
            // 
            // lblFire
            // 
            this.lblFire.Location = new System.Drawing.Point(332, 134);
            this.lblFire.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblHealth
            // 
            this.lblHealth.Location = new System.Drawing.Point(332, 79);
            this.lblHealth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSymbols
            // 
            this.pnlSymbols.Location = new System.Drawing.Point(1, 287);
            this.pnlSymbols.Size = new System.Drawing.Size(397, 70);
            // 
            // btnEditImages
            // 
            this.btnEditImages.Location = new System.Drawing.Point(365, 357);
            this.btnEditImages.TabIndex = 8;
            // 
            // sym8
            // 
            this.sym8.Location = new System.Drawing.Point(340, 11);
            this.sym8.Size = new System.Drawing.Size(47, 47);
            // 
            // sym7
            // 
            this.sym7.Location = new System.Drawing.Point(292, 11);
            this.sym7.Size = new System.Drawing.Size(47, 47);
            // 
            // sym6
            // 
            this.sym6.Location = new System.Drawing.Point(244, 11);
            this.sym6.Size = new System.Drawing.Size(47, 47);
            // 
            // sym5
            // 
            this.sym5.Location = new System.Drawing.Point(196, 11);
            this.sym5.Size = new System.Drawing.Size(47, 47);
            // 
            // sym4
            // 
            this.sym4.Location = new System.Drawing.Point(148, 11);
            this.sym4.Size = new System.Drawing.Size(47, 47);
            // 
            // sym3
            // 
            this.sym3.Location = new System.Drawing.Point(100, 11);
            this.sym3.Size = new System.Drawing.Size(47, 47);
            // 
            // sym2
            // 
            this.sym2.Location = new System.Drawing.Point(52, 11);
            this.sym2.Size = new System.Drawing.Size(47, 47);
            // 
            // sym1
            // 
            this.sym1.Location = new System.Drawing.Point(4, 11);
            this.sym1.Size = new System.Drawing.Size(47, 47);
            // 
            // lblMSDS
            // 
            this.lblMSDS.Location = new System.Drawing.Point(33, 376);
            // 
            // lblOrganHazards
            // 
            this.lblOrganHazards.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOrganHazards.Location = new System.Drawing.Point(66, 314);
            this.lblOrganHazards.Size = new System.Drawing.Size(299, 51);
            // 
            // lblHealthHazards
            // 
            this.lblHealthHazards.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHealthHazards.Location = new System.Drawing.Point(66, 276);
            this.lblHealthHazards.Size = new System.Drawing.Size(299, 32);
            // 
            // lblOH
            // 
            this.lblOH.AutoSize = false;
            this.lblOH.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOH.Location = new System.Drawing.Point(7, 314);
            this.lblOH.Size = new System.Drawing.Size(71, 28);
            // 
            // lblHH
            // 
            this.lblHH.AutoSize = false;
            this.lblHH.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHH.Location = new System.Drawing.Point(7, 276);
            this.lblHH.Size = new System.Drawing.Size(71, 28);
            // 
            // lblSignalWord
            // 
            this.lblSignalWord.Location = new System.Drawing.Point(182, 250);
            // 
            // lblCAS
            // 
            this.lblCAS.Location = new System.Drawing.Point(3, 248);
            // 
            // txtCAS
            // 
            this.txtCAS.Location = new System.Drawing.Point(62, 245);
            this.txtCAS.Size = new System.Drawing.Size(108, 26);
            this.txtCAS.TabIndex = 4;
            // 
            // cboSignalWord
            // 
            this.cboSignalWord.Location = new System.Drawing.Point(278, 247);
            this.cboSignalWord.TabIndex = 5;
            // 
            // nudHealth
            // 
            this.nudHealth.BackColor = System.Drawing.Color.White;
            this.nudHealth.Location = new System.Drawing.Point(340, 82);
            this.nudHealth.TabIndex = 1;
            // 
            // nudReactivity
            // 
            this.nudReactivity.BackColor = System.Drawing.Color.White;
            this.nudReactivity.Location = new System.Drawing.Point(340, 191);
            this.nudReactivity.TabIndex = 3;
            // 
            // nudFire
            // 
            this.nudFire.BackColor = System.Drawing.Color.White;
            this.nudFire.Location = new System.Drawing.Point(340, 137);
            this.nudFire.TabIndex = 2;
            // 
            // lblName
            // 
            this.lblName.Font = new System.Drawing.Font("Arial", 35.25F, System.Drawing.FontStyle.Bold);
            this.lblName.Location = new System.Drawing.Point(0, 2);
            this.lblName.MaximumSize = new System.Drawing.Size(389, 69);
            this.lblName.Size = new System.Drawing.Size(389, 69);
            // 
            // txtName
            // 
            this.txtName.Font = new System.Drawing.Font("Arial", 20.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtName.Location = new System.Drawing.Point(0, 2);
            this.txtName.Multiline = true;
            this.txtName.Size = new System.Drawing.Size(387, 69);
            // 
            // txtComments
            // 
            this.txtComments.Location = new System.Drawing.Point(418, 351);
            this.txtComments.Size = new System.Drawing.Size(438, 63);
            this.txtComments.Visible = false;
            // 
            // txtPPE
            // 
            this.txtPPE.Location = new System.Drawing.Point(839, 309);
            this.txtPPE.Visible = false;
            // 
            // lblPPE
            // 
            this.lblPPE.Location = new System.Drawing.Point(740, 312);
            this.lblPPE.Visible = false;
            // 
            // txtStorage
            // 
            this.txtStorage.Location = new System.Drawing.Point(609, 348);
            this.txtStorage.Visible = false;
            // 
            // lblStorage
            // 
            this.lblStorage.Location = new System.Drawing.Point(420, 351);
            this.lblStorage.Visible = false;
            // 
            // lblComments
            // 
            this.lblComments.Location = new System.Drawing.Point(408, 300);
            // 
            // clbSpecific
            // 
            this.clbSpecific.Location = new System.Drawing.Point(500, 194);
            this.clbSpecific.Visible = false;
            // 
            // frmMain
            // 
            this.ClientSize = new System.Drawing.Size(420, 428);
            this.Name = "frmMain";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).EndInit();
            this.pnlSymbols.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.sym8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudHealth)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudFire)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
