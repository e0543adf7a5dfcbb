/*
 * Form for the 900 by 600 label at 0.75 magnification. The pictogram panel and the comment box
 * take turns in the same lower area. showSymbols and hideSymbols switch between them and record
 * the choice in showComments, which setModeLocal reads, so a mode change keeps whichever one is
 * shown. Load opens in DISPLAY mode with the pictograms shown, and testData checks the name and
 * the signal word before a label is accepted.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using oblavia;

namespace oblavia.nfpa6x9
{
    /// <summary>
    /// Form for the 6-by-9 label. Pictograms and comments share the lower area, and showComments
    /// records which one is shown.
    /// </summary>
    public class frmMain : frmNfpa
    {
        private System.ComponentModel.IContainer components;
        private SvgImage m_BackgroundSvg = null;
        /// <summary>
        /// Built from the embedded die-cut artwork on first use, then cached for the form's
        /// lifetime.
        /// </summary>
        public override SvgImage BackgroundSvg { get { if (m_BackgroundSvg == null) { m_BackgroundSvg = new SvgImage(oblavia.nfpa6x9.Properties.Resources.NFPA_DieCut_6x9); } return m_BackgroundSvg; } }
        public frmMain(MainControl mc)
        {
            // 900 by 600 at 0.75 gives 675 by 450, which is panel1's size.
            magnification = .75f;
            InitializeComponent();
            this.mc = mc;
            MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Properties.Settings.Default.preferredprinter);
            // 900 by 600 must stay in step with DieSize and fillLabelData in MainControl.
            currentLabel = new nfpa(900, 600, true);
        }
        /// <summary>
        /// The panel and each of its child controls are shown.
        /// </summary>
        protected override void showSymbols()
        {
            // The image-edit button appears only in edit and paper-print modes.
            if (base.CurrentMode == DisplayMode.EDIT || base.CurrentMode == DisplayMode.PRINT0PAPER)
            {
                btnEditImages.Visible = true;
            }
            pnlSymbols.Visible = true;
            foreach (Control c in pnlSymbols.Controls)
            {
                c.Visible = true;
            }
            // Showing the pictograms hides the comment box, which sits in the same area.
            lblComments.Visible = txtComments.Visible = showComments = false;
        }
        /// <summary>
        /// The image-edit button is hidden in every mode, while showSymbols shows it only in some.
        /// </summary>
        protected override void hideSymbols()
        {
            btnEditImages.Visible = false;
            pnlSymbols.Visible = false;
            foreach (Control c in pnlSymbols.Controls)
            {
                c.Visible = false;
            }
            lblComments.Visible = txtComments.Visible = showComments = true;
        }
        private void frmMain_Load(object sender, EventArgs e)
        {
            this.Text = ((IMainControl)mc).ModuleName;
            this.arrangeControls();
            setMode(DisplayMode.DISPLAY);
            // Runs after setMode so the form always opens on the pictograms, whatever showComments
            // held.
            showSymbols();
        }
        /// <summary>
        /// This also runs on each later mode change, so the panel's visibility must come from
        /// showComments rather than be reset.
        /// </summary>
        protected override void setModeLocal(DisplayMode dm)
        {
            // The panel follows the current choice, so a mode change keeps pictograms or comments
            // as they were.
            pnlSymbols.Visible = !showComments;
            // Only DISPLAY centres the signal word; every other mode aligns it to the left.
            lblSignalWord.TextAlign = dm == DisplayMode.DISPLAY ? System.Drawing.ContentAlignment.TopCenter : System.Drawing.ContentAlignment.TopLeft;
            // The signal-word combo overlaps this label, so the label is kept behind it.
            lblSignalWord.SendToBack();
            // In edit and paper-print modes a border marks the pictogram area; other modes draw
            // none.
            if (dm == DisplayMode.PRINT0PAPER || dm == DisplayMode.EDIT)
            {
                pnlSymbols.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            }
            else
            {
                pnlSymbols.BorderStyle = System.Windows.Forms.BorderStyle.None;
            }
        }
        protected override bool testData()
        {
            // Names under three characters, including an empty one, are rejected.
            if (txtName.Text.Length < 3)
            {
                MessageBox.Show(Localizable.ChemicalNameError, ((IMainControl)mc).ModuleName, MessageBoxButtons.OK);
                return false;
            }
            // Typed text must equal a list entry exactly. Free text is rejected.
            if (!this.cboSignalWord.Items.Contains(this.cboSignalWord.Text))
            {
                MessageBox.Show(Localizable.SignalWordError, ((IMainControl)mc).ModuleName, MessageBoxButtons.OK);
                return false;
            }
            return true;
        }

        protected override void Dispose(bool disposing)
        {
            // The designer container is released only on a disposing call, and the base always
            // disposes afterwards.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Only position, size, font and visibility are set here, on controls that are never
        /// created in this method, with layout suspended until every value has been set.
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
            this.panel1.Location = new System.Drawing.Point(7, 11);
            this.panel1.Size = new System.Drawing.Size(675, 450);
            // 
            // btnEditOrganHazards
            // 
            this.btnEditOrganHazards.Location = new System.Drawing.Point(333, 278);
            // 
            // btnEditHealthHazards
            // 
            this.btnEditHealthHazards.Location = new System.Drawing.Point(333, 201);
            // 
            // imgSpecificRating
            // 
            this.imgSpecificRating.Location = new System.Drawing.Point(501, 177);
            this.imgSpecificRating.Size = new System.Drawing.Size(61, 61);
            // 
            // lblSpecific
            // 
            this.lblSpecific.AutoSize = false;
            this.lblSpecific.Font = new System.Drawing.Font("NFPA Medium", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSpecific.Location = new System.Drawing.Point(468, 172);
            this.lblSpecific.Size = new System.Drawing.Size(127, 85);
            this.lblSpecific.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblReactivity
            // 
            this.lblReactivity.AutoSize = false;
            this.lblReactivity.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblReactivity.Location = new System.Drawing.Point(568, 84);
            this.lblReactivity.Size = new System.Drawing.Size(58, 123);
            this.lblReactivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblFire
            // 
            this.lblFire.AutoSize = false;
            this.lblFire.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFire.Location = new System.Drawing.Point(500, 17);
            this.lblFire.Size = new System.Drawing.Size(58, 123);
            this.lblFire.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblHealth
            // 
            this.lblHealth.AutoSize = false;
            this.lblHealth.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHealth.Location = new System.Drawing.Point(435, 84);
            this.lblHealth.Size = new System.Drawing.Size(58, 123);
            this.lblHealth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSymbols
            // 
            this.pnlSymbols.Location = new System.Drawing.Point(16, 355);
            this.pnlSymbols.Size = new System.Drawing.Size(629, 76);
            // 
            // btnEditImages
            // 
            this.btnEditImages.Location = new System.Drawing.Point(645, 355);
            // 
            // sym8
            // 
            this.sym8.Location = new System.Drawing.Point(539, 4);
            this.sym8.Size = new System.Drawing.Size(68, 68);
            // 
            // sym7
            // 
            this.sym7.Location = new System.Drawing.Point(465, 4);
            this.sym7.Size = new System.Drawing.Size(68, 68);
            // 
            // sym6
            // 
            this.sym6.Location = new System.Drawing.Point(391, 4);
            this.sym6.Size = new System.Drawing.Size(68, 68);
            // 
            // sym5
            // 
            this.sym5.Location = new System.Drawing.Point(317, 4);
            this.sym5.Size = new System.Drawing.Size(68, 68);
            // 
            // sym4
            // 
            this.sym4.Location = new System.Drawing.Point(243, 4);
            this.sym4.Size = new System.Drawing.Size(68, 68);
            // 
            // sym3
            // 
            this.sym3.Location = new System.Drawing.Point(169, 4);
            this.sym3.Size = new System.Drawing.Size(68, 68);
            // 
            // sym2
            // 
            this.sym2.Location = new System.Drawing.Point(95, 4);
            this.sym2.Size = new System.Drawing.Size(68, 68);
            // 
            // sym1
            // 
            this.sym1.Location = new System.Drawing.Point(20, 4);
            this.sym1.Size = new System.Drawing.Size(68, 68);
            // 
            // lblMSDS
            // 
            this.lblMSDS.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMSDS.Location = new System.Drawing.Point(163, 434);
            this.lblMSDS.Size = new System.Drawing.Size(347, 17);
            // 
            // lblOrganHazards
            // 
            this.lblOrganHazards.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOrganHazards.Location = new System.Drawing.Point(4, 309);
            this.lblOrganHazards.Size = new System.Drawing.Size(667, 45);
            // 
            // lblHealthHazards
            // 
            this.lblHealthHazards.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHealthHazards.Location = new System.Drawing.Point(4, 232);
            this.lblHealthHazards.Size = new System.Drawing.Size(474, 44);
            // 
            // lblOH
            // 
            this.lblOH.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOH.Location = new System.Drawing.Point(3, 286);
            this.lblOH.Size = new System.Drawing.Size(158, 23);
            // 
            // lblHH
            // 
            this.lblHH.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHH.Location = new System.Drawing.Point(3, 209);
            this.lblHH.Size = new System.Drawing.Size(163, 23);
            // 
            // lblSignalWord
            // 
            this.lblSignalWord.AutoSize = false;
            this.lblSignalWord.Font = new System.Drawing.Font("Arial", 21F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSignalWord.Location = new System.Drawing.Point(3, 130);
            // Mono draws no line of a label's text that is taller than the label; a 21 pt line
            // needs 33.
            this.lblSignalWord.Size = new System.Drawing.Size(386, 33);
            // 
            // lblCAS
            // 
            this.lblCAS.Location = new System.Drawing.Point(3, 175);
            // 
            // txtCAS
            // 
            this.txtCAS.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtCAS.Location = new System.Drawing.Point(65, 173);
            this.txtCAS.Size = new System.Drawing.Size(169, 25);
            // 
            // cboSignalWord
            // 
            this.cboSignalWord.Font = new System.Drawing.Font("Arial", 11.25F);
            this.cboSignalWord.Location = new System.Drawing.Point(220, 133);
            this.cboSignalWord.Size = new System.Drawing.Size(169, 25);
            // 
            // nudHealth
            // 
            this.nudHealth.BackColor = System.Drawing.SystemColors.Window;
            this.nudHealth.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudHealth.Location = new System.Drawing.Point(434, 102);
            this.nudHealth.Size = new System.Drawing.Size(60, 86);
            // 
            // nudReactivity
            // 
            this.nudReactivity.BackColor = System.Drawing.SystemColors.Window;
            this.nudReactivity.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudReactivity.Location = new System.Drawing.Point(567, 102);
            this.nudReactivity.Size = new System.Drawing.Size(60, 86);
            // 
            // nudFire
            // 
            this.nudFire.BackColor = System.Drawing.SystemColors.Window;
            this.nudFire.Font = new System.Drawing.Font("NFPA", 54F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudFire.Location = new System.Drawing.Point(499, 35);
            this.nudFire.Size = new System.Drawing.Size(60, 86);
            // 
            // lblName
            // 
            this.lblName.Font = new System.Drawing.Font("Arial", 34.75F, System.Drawing.FontStyle.Bold);
            this.lblName.Location = new System.Drawing.Point(4, 3);
            this.lblName.Size = new System.Drawing.Size(400, 112);
            this.lblName.Text = "Chemical Name:";
            // 
            // txtName
            // 
            this.txtName.Font = new System.Drawing.Font("Arial", 26.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtName.Location = new System.Drawing.Point(4, 3);
            this.txtName.MaximumSize = new System.Drawing.Size(824, 96);
            this.txtName.MaxLength = 255;
            this.txtName.Multiline = true;
            this.txtName.Size = new System.Drawing.Size(400, 96);
            // 
            // txtComments
            // 
            this.txtComments.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtComments.Location = new System.Drawing.Point(4, 378);
            this.txtComments.Size = new System.Drawing.Size(667, 48);
            // 
            // txtPPE
            // 
            this.txtPPE.Location = new System.Drawing.Point(1189, 547);
            this.txtPPE.Visible = false;
            // 
            // lblPPE
            // 
            this.lblPPE.Location = new System.Drawing.Point(1090, 550);
            this.lblPPE.Visible = false;
            // 
            // txtStorage
            // 
            this.txtStorage.Location = new System.Drawing.Point(959, 583);
            this.txtStorage.Visible = false;
            // 
            // lblStorage
            // 
            this.lblStorage.Location = new System.Drawing.Point(770, 573);
            this.lblStorage.Visible = false;
            // 
            // lblComments
            // 
            this.lblComments.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblComments.Location = new System.Drawing.Point(3, 362);
            this.lblComments.Size = new System.Drawing.Size(96, 23);
            // 
            // clbSpecific
            // 
            this.clbSpecific.Location = new System.Drawing.Point(484, 190);
            this.clbSpecific.Size = new System.Drawing.Size(148, 79);
            // 
            // frmMain
            // 
            this.ClientSize = new System.Drawing.Size(689, 470);
            this.Name = "frmMain";
            this.ShowIcon = false;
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
