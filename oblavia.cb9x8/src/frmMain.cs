/*
 * Builds the label form for this module on top of frmNfpa, extending its symbol row to ten picture
 * boxes. The constructor takes the MainControl, sets an 800 by 875 current label and prepares the
 * print document's page from it. On load the form fills the edit and display control lists, then
 * enters Print mode. The visibility methods decide what shows from two inputs: mc.DisplaySymbols,
 * which picks symbols or hazard text, and currentMode, which shows or hides the edit buttons.
 * testData checks the name and signal word before the form accepts them.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;

namespace oblavia.cb9x8
{
	/// <summary>
	/// Summary description for frmMain.
	/// </summary>
	public class frmMain : frmNfpa
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;
        /// <summary>
        /// sym9 and sym10 extend the row to ten symbol boxes at the 38-pixel step of sym1 to sym8
        /// (x = 8, 46, ... 312, 350), so the last box ends at 383, inside the 392-wide panel.
        /// </summary>
        private PictureBoxEx sym10;
        private PictureBoxEx sym9;

		/// <summary>
		/// Initializes form with MainControl object.
		/// </summary>
		/// <param name="mc"></param>
		public frmMain(MainControl mc)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// mc is assigned before the calls below; the PaperSize line at the end of this
			// constructor reads mc.ModuleName.
			this.mc = mc;

			// Set the size of the picture boxes
			this.enablePics();
			// Starts with the symbol panel shown and the comments box hidden; the mode is set
			// later, in frmMain_Load.
			this.showSymbols();
			magnification = .55F;
			// These dimensions match MainControl.DieSize and the size fillLabelData forces on
			// every filled label.
			currentLabel = new nfpa(800,875,true);
            // The printer named in this module's preferredprinter setting is applied to pDoc
            // before its page settings are changed.
            MonoSupport.AssignPreferredPrinter(this.pDoc.PrinterSettings, oblavia.cb9x8.Properties.Settings.Default.preferredprinter);

            // Orientation is set only outside Mono; under Mono the page keeps its default
            // orientation.
            if (!MonoSupport.IsRunningOnMono)
            {
                pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
            }
			// Height goes in the width slot of PaperSize(name, width, height) and Width in the
			// height slot, so the paper is declared 875 wide by 800 tall.
			pDoc.DefaultPageSettings.PaperSize = new PaperSize(mc.ModuleName, currentLabel.Height, currentLabel.Width);
		}

        protected override void SetupPrintDocument(string printerName, nfpa lbl)
        {
            base.SetupPrintDocument(printerName, lbl);
        }

		#region IMainControl Members

		protected override void btnEditImages_Click(object sender, System.EventArgs e)
		{
			// The limit of 10 matches the ten symbol boxes on pnlSymbols.
			frmImagePickBox pkb = new frmImagePickBox(currentLabel.Symbols, mc.Symbols, this, 10);
			if (pkb.ShowDialog() == DialogResult.OK)
			{
				// Only OK replaces the symbols; any other result leaves the label unchanged.
				currentLabel.Symbols = pkb.Selection;
				// The form shows the new selection first, and only then is pkb.NewSymbols passed
				// to addNewSymbols.
				setSymbols(currentLabel.Symbols);
				addNewSymbols(pkb.NewSymbols);
			}
			// A form shown with ShowDialog is not disposed when it closes, so it is released here.
			pkb.Dispose();
		}


		#endregion

		private void frmMain_Load(object sender, System.EventArgs e)
		{
			this.Text = mc.ModuleName;
			this.arrangeControls();
			// The form always opens in Print mode, with every edit button hidden.
			this.setMode(DisplayMode.Print);
		}

		/// <summary>
		/// Symbols and the organ and health hazard text are alternatives, never shown together;
		/// edit buttons appear only outside Print mode.
		/// </summary>
		protected override void togglePicsLocal()
		{
			// Only the symbols branch sets pnlSymbols; the text branch leaves the panel's
			// visibility as it was. In Print mode both branches hide all three edit buttons.
			if (mc.DisplaySymbols)
			{
				this.pnlSymbols.Visible = true;
				this.lblHealthHazards.Visible = false;
				this.lblOrganHazards.Visible = false;
				this.lblHH.Visible = false;
				this.lblOH.Visible = false;
				if (this.currentMode != DisplayMode.Print)
				{
					this.btnEditHealthHazards.Visible = false;
					this.btnEditOrganHazards.Visible = false;
					this.btnEditImages.Visible = true;
				}
				else
				{
					this.btnEditOrganHazards.Visible = false;
					this.btnEditHealthHazards.Visible = false;
					this.btnEditImages.Visible = false;
				}
			}
			else
			{
				this.lblHealthHazards.Visible = true;
				this.lblOrganHazards.Visible = true;
				this.lblHH.Visible = true;
				this.lblOH.Visible = true;
                
				if (this.currentMode != DisplayMode.Print)
				{
					this.btnEditImages.Visible = false;
					this.btnEditOrganHazards.Visible = true;
					this.btnEditHealthHazards.Visible = true;
				}
				else
				{
					this.btnEditImages.Visible = false;
					this.btnEditHealthHazards.Visible = false;
					this.btnEditOrganHazards.Visible = false;
				}
			}
		}
		/// <summary>
		/// Branches on currentMode; dm is not read.
		/// </summary>
		protected override void setModeLocal(DisplayMode dm)
		{
			// pnlSymbols is shown in both modes. Outside Print, all three edit buttons appear
			// together, whatever DisplaySymbols says. In Print, the hazard labels are left as they
			// were.
			this.pnlSymbols.Visible = true;
			if (this.currentMode != DisplayMode.Print)
			{
				this.btnEditHealthHazards.Visible = true;
				this.lblHealthHazards.Visible = true;
				this.btnEditOrganHazards.Visible = true;
				this.lblOrganHazards.Visible = true;
                this.btnEditImages.Visible = true;
                // The single border shows the panel's edge while editing. Print mode removes it.
                this.pnlSymbols.BorderStyle = BorderStyle.FixedSingle;
			}
			else
			{
				this.btnEditOrganHazards.Visible = false;
				this.btnEditHealthHazards.Visible = false;
				this.btnEditImages.Visible = false;
                this.pnlSymbols.BorderStyle = BorderStyle.None;
			}

		}

		protected override bool testData()
		{
			// Names shorter than three characters, including an empty one, are rejected.
			if (this.txtName.Text.Length < 3)
			{
				// Returns at the first failure, so a bad name and a bad signal word together
				// report only the name error.
				this.MessageBox.Show(Localizable.ChemicalNameError, mc.ModuleName, MessageBoxButtons.OK);
				return false;
			}

			// Only an exact match against the list items passes, so free text typed into the combo
			// fails.
			if (!this.cboSignalWord.Items.Contains(this.cboSignalWord.Text))
			{
				this.MessageBox.Show(Localizable.SignalWordError, mc.ModuleName, MessageBoxButtons.OK);
				return false;
			}
			return true;
		}


		/// <summary>
		/// txtName and lblName occupy the same area, as do each rating's up-down box and its label.
		/// </summary>
		protected override void arrangeControls()
		{
			// Nine editing controls go in editControls. txtComments is in neither list;
			// hideSymbols and showSymbols handle it instead.
			this.editControls.Add(this.txtName);
			this.editControls.Add(this.txtCAS);
			this.editControls.Add(this.cboSignalWord);
			this.editControls.Add(this.btnEditHealthHazards);
			this.editControls.Add(this.btnEditOrganHazards);
			this.editControls.Add(this.nudFire);
			this.editControls.Add(this.nudHealth);
			this.editControls.Add(this.nudReactivity); 
			this.editControls.Add(this.btnEditImages);

			// Five display controls, each shown in place of the editing controls that share its
			// area.
			this.dispControls.Add(this.lblName);
			this.dispControls.Add(this.lblFire);
			this.dispControls.Add(this.lblHealth);
			this.dispControls.Add(this.lblReactivity);
			this.dispControls.Add(this.pnlSymbols);
		}

		/// <summary>
		/// txtComments sits where pnlSymbols does, so the two are swapped rather than shown
		/// together; comments are editable only outside Print mode.
		/// </summary>
		protected override void hideSymbols()
		{
			// The flag records that comments, not symbols, are showing. Each child picture box is
			// hidden as well as the panel itself.
			this.showComments = true;
			this.pnlSymbols.Visible = false;
			foreach (Control c in this.pnlSymbols.Controls)
			{
				c.Visible = false;
			}
			this.btnEditImages.Visible = false;
			this.lblComments.Visible = true;
			this.txtComments.Visible = true;
			if (this.currentMode != DisplayMode.Print)
				this.txtComments.Enabled = true;
			else
				this.txtComments.Enabled = false;
        }

        protected override void showSymbols()
        {
            // This undoes hideSymbols step by step, showing the panel and every child box again.
            this.showComments = false;
            this.lblComments.Visible = false;
            this.txtComments.Visible = false;
            this.pnlSymbols.Visible = true;
            foreach (Control c in this.pnlSymbols.Controls)
            {
                c.Visible = true;
            }
            // In Print mode btnEditImages is not touched here and keeps whatever visibility it
            // already had.
            if (this.currentMode != DisplayMode.Print)
            {
                this.btnEditImages.Visible = true;
                this.pnlSymbols.BorderStyle = BorderStyle.FixedSingle;
            }
            else
            {
                this.pnlSymbols.BorderStyle = BorderStyle.None;
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
			// The designer container is disposed only on an explicit Dispose, not during
			// finalization.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
        /// <summary>
        /// sym9 and sym10 are created and added to pnlSymbols. Each box from sym1 to sym10 is then
        /// moved to child index 0 in turn, so sym10 ends up first in the panel's Controls and sym1
        /// last. Several inherited controls, such as txtPPE, txtStorage and clbSpecific, are placed
        /// past the 446 by 487 client area and hidden.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.sym9 = new oblavia.PictureBoxEx();
            this.sym10 = new oblavia.PictureBoxEx();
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
            ((System.ComponentModel.ISupportInitialize)(this.sym9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym10)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel1.BackgroundImage")));
            this.panel1.Location = new System.Drawing.Point(3, 3);
            this.panel1.Margin = new System.Windows.Forms.Padding(0);
            this.panel1.Size = new System.Drawing.Size(440, 481);
            // 
            // btnEditOrganHazards
            // 
            this.btnEditOrganHazards.Location = new System.Drawing.Point(204, 386);
            this.btnEditOrganHazards.Size = new System.Drawing.Size(20, 24);
            this.btnEditOrganHazards.TabIndex = 6;
            // 
            // btnEditHealthHazards
            // 
            this.btnEditHealthHazards.Location = new System.Drawing.Point(417, 386);
            this.btnEditHealthHazards.Size = new System.Drawing.Size(20, 24);
            // 
            // imgSpecificRating
            // 
            this.imgSpecificRating.Location = new System.Drawing.Point(606, 632);
            this.imgSpecificRating.Visible = false;
            // 
            // lblSpecific
            // 
            this.lblSpecific.Location = new System.Drawing.Point(557, 750);
            this.lblSpecific.Visible = false;
            // 
            // lblReactivity
            // 
            this.lblReactivity.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblReactivity.Location = new System.Drawing.Point(375, 260);
            this.lblReactivity.Size = new System.Drawing.Size(44, 63);
            // 
            // lblFire
            // 
            this.lblFire.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFire.Location = new System.Drawing.Point(375, 175);
            this.lblFire.Size = new System.Drawing.Size(44, 63);
            // 
            // lblHealth
            // 
            this.lblHealth.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHealth.Location = new System.Drawing.Point(375, 93);
            this.lblHealth.Size = new System.Drawing.Size(44, 63);
            // 
            // pnlSymbols
            // 
            this.pnlSymbols.BackColor = System.Drawing.Color.White;
            this.pnlSymbols.Controls.Add(this.sym10);
            this.pnlSymbols.Controls.Add(this.sym9);
            this.pnlSymbols.Font = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.pnlSymbols.Location = new System.Drawing.Point(17, 411);
            this.pnlSymbols.Size = new System.Drawing.Size(392, 40);
            this.pnlSymbols.TabIndex = 8;
            this.pnlSymbols.Controls.SetChildIndex(this.sym1, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym2, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym3, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym4, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym5, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym6, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym7, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym8, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym9, 0);
            this.pnlSymbols.Controls.SetChildIndex(this.sym10, 0);
            // 
            // btnEditImages
            // 
            this.btnEditImages.Location = new System.Drawing.Point(412, 427);
            this.btnEditImages.Size = new System.Drawing.Size(20, 24);
            // 
            // sym8
            // 
            this.sym8.Location = new System.Drawing.Point(274, 3);
            this.sym8.Size = new System.Drawing.Size(33, 33);
            // 
            // sym7
            // 
            this.sym7.Location = new System.Drawing.Point(236, 3);
            this.sym7.Size = new System.Drawing.Size(33, 33);
            // 
            // sym6
            // 
            this.sym6.Location = new System.Drawing.Point(198, 3);
            this.sym6.Size = new System.Drawing.Size(33, 33);
            // 
            // sym5
            // 
            this.sym5.Location = new System.Drawing.Point(160, 3);
            this.sym5.Size = new System.Drawing.Size(33, 33);
            // 
            // sym4
            // 
            this.sym4.Location = new System.Drawing.Point(122, 3);
            this.sym4.Size = new System.Drawing.Size(33, 33);
            // 
            // sym3
            // 
            this.sym3.Location = new System.Drawing.Point(84, 3);
            this.sym3.Size = new System.Drawing.Size(33, 33);
            // 
            // sym2
            // 
            this.sym2.Location = new System.Drawing.Point(46, 3);
            this.sym2.Size = new System.Drawing.Size(33, 33);
            // 
            // sym1
            // 
            this.sym1.Location = new System.Drawing.Point(8, 3);
            this.sym1.Size = new System.Drawing.Size(33, 33);
            // 
            // lblMSDS
            // 
            this.lblMSDS.Location = new System.Drawing.Point(64, 453);
            // 
            // lblOrganHazards
            // 
            this.lblOrganHazards.Font = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOrganHazards.Location = new System.Drawing.Point(11, 360);
            this.lblOrganHazards.Size = new System.Drawing.Size(187, 50);
            // 
            // lblHealthHazards
            // 
            this.lblHealthHazards.Font = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHealthHazards.Location = new System.Drawing.Point(228, 359);
            this.lblHealthHazards.Size = new System.Drawing.Size(187, 50);
            // 
            // lblOH
            // 
            this.lblOH.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOH.Location = new System.Drawing.Point(2, 346);
            this.lblOH.Size = new System.Drawing.Size(118, 18);
            // 
            // lblHH
            // 
            this.lblHH.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHH.Location = new System.Drawing.Point(219, 346);
            this.lblHH.Size = new System.Drawing.Size(123, 18);
            // 
            // lblSignalWord
            // 
            this.lblSignalWord.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSignalWord.Location = new System.Drawing.Point(217, 330);
            this.lblSignalWord.Size = new System.Drawing.Size(101, 22);
            // 
            // lblCAS
            // 
            this.lblCAS.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCAS.Location = new System.Drawing.Point(2, 330);
            this.lblCAS.Size = new System.Drawing.Size(51, 22);
            // 
            // txtCAS
            // 
            this.txtCAS.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtCAS.Location = new System.Drawing.Point(58, 323);
            this.txtCAS.Size = new System.Drawing.Size(91, 21);
            this.txtCAS.TabIndex = 4;
            // 
            // cboSignalWord
            // 
            this.cboSignalWord.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cboSignalWord.Location = new System.Drawing.Point(319, 321);
            this.cboSignalWord.Size = new System.Drawing.Size(107, 23);
            this.cboSignalWord.TabIndex = 5;
            // 
            // nudHealth
            // 
            this.nudHealth.BackColor = System.Drawing.Color.White;
            this.nudHealth.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudHealth.Location = new System.Drawing.Point(385, 93);
            this.nudHealth.Size = new System.Drawing.Size(47, 59);
            this.nudHealth.TabIndex = 1;
            // 
            // nudReactivity
            // 
            this.nudReactivity.BackColor = System.Drawing.Color.White;
            this.nudReactivity.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudReactivity.Location = new System.Drawing.Point(385, 260);
            this.nudReactivity.Size = new System.Drawing.Size(47, 59);
            this.nudReactivity.TabIndex = 3;
            // 
            // nudFire
            // 
            this.nudFire.BackColor = System.Drawing.Color.White;
            this.nudFire.Font = new System.Drawing.Font("Arial", 36F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.nudFire.Location = new System.Drawing.Point(385, 175);
            this.nudFire.Size = new System.Drawing.Size(47, 59);
            this.nudFire.TabIndex = 2;
            // 
            // lblName
            // 
            this.lblName.Location = new System.Drawing.Point(-1, 1);
            this.lblName.Size = new System.Drawing.Size(433, 73);
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(0, 0);
            this.txtName.Multiline = true;
            this.txtName.Size = new System.Drawing.Size(432, 74);
            // 
            // txtComments
            // 
            this.txtComments.Font = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtComments.Location = new System.Drawing.Point(17, 413);
            this.txtComments.Size = new System.Drawing.Size(389, 42);
            this.txtComments.Visible = false;
            // 
            // txtPPE
            // 
            this.txtPPE.Location = new System.Drawing.Point(564, 667);
            this.txtPPE.Visible = false;
            // 
            // lblPPE
            // 
            this.lblPPE.Location = new System.Drawing.Point(569, 675);
            this.lblPPE.Visible = false;
            // 
            // txtStorage
            // 
            this.txtStorage.Location = new System.Drawing.Point(564, 734);
            this.txtStorage.Visible = false;
            // 
            // lblStorage
            // 
            this.lblStorage.Location = new System.Drawing.Point(560, 767);
            this.lblStorage.Visible = false;
            // 
            // lblComments
            // 
            this.lblComments.Location = new System.Drawing.Point(525, 680);
            this.lblComments.Visible = false;
            // 
            // clbSpecific
            // 
            this.clbSpecific.Location = new System.Drawing.Point(500, 136);
            this.clbSpecific.Visible = false;
            // 
            // sym9
            // 
            this.sym9.Location = new System.Drawing.Point(312, 3);
            this.sym9.Name = "sym9";
            this.sym9.Size = new System.Drawing.Size(33, 33);
            this.sym9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym9.TabIndex = 0;
            this.sym9.TabStop = false;
            // 
            // sym10
            // 
            this.sym10.Location = new System.Drawing.Point(350, 3);
            this.sym10.Name = "sym10";
            this.sym10.Size = new System.Drawing.Size(33, 33);
            this.sym10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym10.TabIndex = 0;
            this.sym10.TabStop = false;
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 14F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(446, 487);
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
            ((System.ComponentModel.ISupportInitialize)(this.sym9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sym10)).EndInit();
            this.ResumeLayout(false);

        }
		#endregion
    }
}
